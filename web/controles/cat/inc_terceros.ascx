<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_terceros" %>
<%-- Terceros de una lista de precio (040): elegir uno lo asocia; eliminar lo desasocia. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_tercero" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_bol_postBack="true" /></td>
    </tr>
</table>
<asp:GridView ID="grd_tercero" runat="server" CssClass="grilla" AutoGenerateColumns="false" HeaderStyle-CssClass="grilla_titulo" DataKeyNames="id">
    <Columns>
        <asp:BoundField DataField="ter_tercero_tercero" HeaderText="Tercero" />
        <asp:TemplateField>
            <ItemTemplate>
                <asp:LinkButton ID="lnk_eliminar" runat="server" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" Text="Eliminar" />
            </ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
