<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_cat_consultaPrecio" Title="Consulta de precios" %>
<%-- Consulta de precios (031): el precio base del elemento frente al de la lista de precio elegida. --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbTitulo" runat="server" CssClass="lbl_tituloPagina" Text="Consulta de precios" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popupInterno" runat="server" />
    <table class="tbl_general">
        <tr id="tr_listaPrecios" runat="server">
            <td class="td_tituloCampo"><asp:Label ID="lbl_listaPrecios" runat="server" CssClass="lbl" Text="Lista de precio:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_listaPrecios" runat="server" a_str_tabla="cat_listaPrecio" a_str_campo="listaPrecio" /></td>
        </tr>
        <tr id="tr_referencia" runat="server">
            <td class="td_tituloCampo"><asp:Label ID="lbl_referenciaCatalogo" runat="server" CssClass="lbl" Text="Referencia, código o nombre:" /></td>
            <td class="td_campo">
                <asp:TextBox ID="txt_catalogo" runat="server" CssClass="txt_formulario" />
                <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txt_catalogo" CssClass="vld" Text="*" ValidationGroup="consulta" />
                <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" ValidationGroup="consulta" />
                <samtags:BotonImagen ID="bti_exportar" runat="server" ImageUrl="~/images/botones/exportar.gif" AlternateText="Exportar" ValidationGroup="consulta" />
            </td>
        </tr>
    </table>
    <asp:Label ID="lbl_resul" runat="server" CssClass="lbl_titulo" Text="Resultados de la búsqueda" />
    <samtags:Grilla ID="gri_resultado" runat="server" />
</asp:Content>
