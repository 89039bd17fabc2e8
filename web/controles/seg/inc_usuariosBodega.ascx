<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_usuariosBodega" %>
<%-- Pestaña de los usuarios (051): las bodegas del usuario y la sugerida. --%>
<asp:GridView ID="grd_bodegas" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="Sin bodegas">
    <Columns>
        <asp:TemplateField HeaderText="Asignada"><ItemTemplate><asp:CheckBox ID="chk_asignada" runat="server" Checked='<%# Eval("asignada") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="bodega" HeaderText="res_metadata,gen_bodega_bodega" />
        <asp:TemplateField HeaderText="Sugerir"><ItemTemplate><samtags:BotonImagen ID="imb_sugerir" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Sugerir" Width="16px" CommandName="sugerir" CommandArgument='<%# Eval("id_bodegaUsuario") & "|" & Eval("id_bodega") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField>
        <asp:CheckBoxField DataField="sugerida" HeaderText="Sugerida" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
