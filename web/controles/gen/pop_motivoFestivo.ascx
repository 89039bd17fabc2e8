<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_pop_motivoFestivo" %>
<%-- Barra de los días festivos (013): el motivo del festivo, que vuelve a la página que lo abre. --%>
<asp:TextBox ID="txt_motivoFestivo" runat="server" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" Width="24px" />
<samtags:BotonImagen ID="bti_quitar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Quitar" Width="24px" />
