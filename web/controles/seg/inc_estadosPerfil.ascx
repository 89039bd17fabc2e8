<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_estadosPerfil" %>
<%-- Pestaña de los perfiles (051): elegido un tipo de documento, el botón abre los estados del perfil en ese tipo. --%>
<samtags:Grilla ID="gri_tipoDocumento" runat="server" />
<samtags:BotonImagen ID="bti_perfiles" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Estados del perfil" Width="24px" CausesValidation="false" />
