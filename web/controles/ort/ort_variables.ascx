<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_variables" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagName="fechaAvanzada_1" TagPrefix="uc" %>
<asp:Label ID="lbl_equipo" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" />
<asp:Label ID="Label1" runat="server" />
<uc:fechaAvanzada_1 ID="fec_fecha" runat="server" />
<asp:Label ID="lbl_horometro" runat="server" />
<asp:TextBox ID="txt_horometro" runat="server" />
<asp:Label ID="lbl_estadoEquipo" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_estadoEquipo" runat="server" a_str_tabla="equ_estadoEquipo" />
<asp:Label ID="lbl_atributoOT" runat="server" />
<asp:Label ID="lbl_evento" runat="server" />
<asp:HyperLink ID="hyp_evento" runat="server" />
<asp:Label ID="lbl_reporte" runat="server" />
<asp:HyperLink ID="hyp_reporte" runat="server" />
<asp:GridView ID="grvAtributos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField HeaderText="Variable"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Visible="false" Text='<%# Eval("id_atributo") %>' /><asp:HiddenField ID="hid_id" runat="server" Value='<%# If(Convert.ToString(Eval("id_atributo")) = "", "-1", Eval("id_atributo")) %>' /><%# Eval("cat_atributo_atributo") %></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Mínimo"><ItemTemplate><asp:Label ID="lbl_vmn" runat="server" Text='<%# Eval("valorMinimo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Máximo"><ItemTemplate><asp:Label ID="lbl_vmx" runat="server" Text='<%# Eval("valorMaximo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="ultimo_valor" HeaderText="Último valor" />
        <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Width="80px" /><asp:RequiredFieldValidator ID="rfv_valor" runat="server" ControlToValidate="txt_valor" Enabled="false" CssClass="vld" Text="*" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/images/botones/btiaceptar.gif" ToolTip="btiAceptar" />
<asp:Label ID="lbl_mensaje" runat="server" />
