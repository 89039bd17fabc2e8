<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_cargoEnvioCorreo" %>
<%-- Pestaña de los cargos (051): los correos automáticos que recibe el cargo. --%>
<asp:CheckBoxList ID="cbl_correo" runat="server" RepeatColumns="2" />
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
