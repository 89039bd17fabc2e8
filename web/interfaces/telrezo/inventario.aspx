<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.interfaces_telrezo_inventario" EnableEventValidation="false" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="pop_inv" runat="server" />
    <asp:TextBox ID="txt_buscar" runat="server" />
    <samtags:BotonImagen ID="btiBuscar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" />
    <asp:GridView ID="gri_datos" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
    <asp:GridView ID="gri_detalle" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
</asp:Content>
