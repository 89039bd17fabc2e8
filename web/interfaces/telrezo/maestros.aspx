<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.interfases_telrezo_maestros" Title="Sincronización con el ERP" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" Text="Sincronización con el ERP" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="pop_inv" runat="server" />
    <table>
        <tr><th></th><th>Última sincronización</th><th>Desde</th><th></th></tr>
        <tr><td>Clientes</td><td><asp:Label ID="lbl_fechaClientes" runat="server" /></td><td><asp:Label ID="lbl_fechaClientes0" runat="server" /></td>
            <td><samtags:BotonImagen ID="imbActualizarClientes" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Clientes" /> <asp:Label ID="lbl_numClientes" runat="server" /></td></tr>
        <tr><td>Equipos</td><td><asp:Label ID="lbl_fechaEquipos" runat="server" /></td><td><asp:Label ID="lbl_fechaEquipos0" runat="server" /></td>
            <td><samtags:BotonImagen ID="imbActualizarEquipos" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Equipos" /> <asp:Label ID="lbl_numEquipos" runat="server" /></td></tr>
        <tr><td>Repuestos</td><td><asp:Label ID="lbl_fechaRepuestos" runat="server" /></td><td><asp:Label ID="lbl_fechaRepuestos0" runat="server" /></td>
            <td><samtags:BotonImagen ID="imbActualizarRepuestos" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Repuestos" /> <asp:Label ID="lbl_numRepuestos" runat="server" /></td></tr>
        <tr><td>Facturas</td><td><asp:Label ID="lbl_fechaFacturas" runat="server" /></td><td><asp:Label ID="lbl_fechaFacturas0" runat="server" /></td>
            <td><samtags:BotonImagen ID="imbActualizarFacturas" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Facturas" /> <asp:Label ID="lbl_numFacturas" runat="server" /></td></tr>
    </table>
    <samtags:BotonImagen ID="imbActualizarTodo" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Actualizar todo" />
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
</asp:Content>
