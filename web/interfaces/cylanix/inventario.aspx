<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.interfaces_cylanix_inventario" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <table>
        <tr><td>Referencia</td><td><asp:TextBox ID="txt_buscar" runat="server" /></td>
            <td>Bodega</td><td><samtags:BusquedaAvanzada ID="bus_bodega" runat="server" a_str_tabla="gen_bodega" a_bol_postBack="false" /></td>
            <td><samtags:BotonImagen ID="btiBuscar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" /></td></tr>
    </table>
    <asp:GridView ID="gri_datos" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
</asp:Content>
