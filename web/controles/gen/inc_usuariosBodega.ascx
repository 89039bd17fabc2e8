<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_usuariosBodega" %>
<%-- Pestaña de las bodegas (013): los usuarios de la bodega; se agregan eligiéndolos y se quitan de la grilla. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_usuarios" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_usuario" runat="server" a_str_tabla="seg_usuario" a_bol_postBack="true" /></td></tr>
</table>
<asp:GridView ID="grd_usuarioBodega" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="Sin usuarios">
    <Columns>
        <asp:BoundField DataField="seg_usuario_nombre" HeaderText="seg_usuario_nombre" />
        <asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_quitar" runat="server" CommandName="quitar" CommandArgument='<%# Eval("id") & "|" & Eval("id_usuario") %>' Text="Quitar" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
