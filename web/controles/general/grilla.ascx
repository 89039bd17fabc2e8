<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_grilla" %>
<asp:GridView ID="grvLista" runat="server" CssClass="grilla" AutoGenerateColumns="true" AllowSorting="true" AllowPaging="true"
    SelectedRowStyle-CssClass="grilla_seleccion" HeaderStyle-CssClass="grilla_titulo" PagerStyle-CssClass="grilla_paginador">
    <Columns>
        <asp:CommandField ShowSelectButton="true" SelectText="&raquo;" />
    </Columns>
    <EmptyDataTemplate><span class="grilla_vacia"></span></EmptyDataTemplate>
</asp:GridView>
<asp:Label ID="lbl_cantidad" runat="server" CssClass="lbl_cantidad" />
