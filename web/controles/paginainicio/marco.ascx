<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_paginaInicio_marco" %>
<%@ Register Src="~/controles/paginainicio/home.ascx" TagName="home" TagPrefix="uc1" %>
<table id="tbl_colorFondo" runat="server" class="tbl_bloque" cellpadding="2" cellspacing="0" width="100%">
    <tr>
        <td class="td_bloqueTitulo"><asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_bloqueTitulo" /></td>
        <td class="td_bloqueOpciones" align="right">
            <asp:HyperLink ID="lnkBuscar" runat="server" Text="Buscar" CssClass="lnk_bloque" />
            <asp:HyperLink ID="lnkNuevo" runat="server" Text="Nuevo" CssClass="lnk_bloque" />
            <asp:Image ID="imgMinimizar" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Minimizar" Width="14px" />
        </td>
    </tr>
</table>
<asp:Panel ID="pnl" runat="server" CssClass="pnl_bloque">
    <uc1:home ID="hm" runat="server" />
</asp:Panel>
