<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seguridad_inc_bloqueHome" %>
<%-- Pestaña de los perfiles (051): los bloques de la página de inicio del perfil. --%>
<asp:CheckBoxList ID="cbl_bloquesHome" runat="server" />
<samtags:BotonImagen ID="btn_acepta" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
