<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_pop_logoEmpresa" %>
<%-- formNuevo t=empresa (013): logo de la cabecera (png) e imagen de los reportes (jpg). --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_logo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:FileUpload ID="flu_logo" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_logoReporte" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:FileUpload ID="flu_logoReporte" runat="server" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_cache" runat="server" CssClass="lbl_nota" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
