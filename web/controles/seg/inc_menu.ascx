<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_menu" %>
<%-- Pestaña de los perfiles (051): las pantallas, pestañas y botones que tiene el perfil. --%>
<asp:Panel ID="pan_formulario" runat="server">
    <asp:Label ID="lbl_esMvc" runat="server" CssClass="lbl" />
    <asp:RadioButtonList ID="rbl_esMvc" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
        <asp:ListItem Value="0" Text="No" />
        <asp:ListItem Value="1" Text="Sí" />
    </asp:RadioButtonList>
    <samtags:ArbolSeleccion ID="trv_funcionalidad" runat="server" ShowCheckBoxes="All" PopulateNodesFromClient="false" ShowLines="true" />
    <asp:ValidationSummary ID="vlsFormulario" runat="server" />
</asp:Panel>
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
