<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_dis_inc_equipos" %>
<%-- Equipos de la obra (016): equipo, serial y horas esperadas por día. --%>
<asp:Label ID="lbl_equipo" runat="server" CssClass="lbl" Text="Equipo:" />
<samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" a_bol_postBack="true" />
<asp:CheckBox ID="chb_noObra" runat="server" AutoPostBack="true" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" AlternateText="Quitar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/images/botones/buscar.gif" AlternateText="Actualizar" CausesValidation="false" />
<asp:GridView ID="grd_equipos" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField Visible="false"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Horas esperadas">
            <ItemTemplate><asp:TextBox ID="txt_horas" runat="server" CssClass="txt_numero" Text='<%# Eval("horas") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:BoundField DataField="serial" HeaderText="Serial" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Guardar" />
