<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_configurarTempario" %>
<%-- Líneas del tempario por sistema y, en casillas, las versiones del modelo a que aplica cada una. --%>
<asp:GridView ID="grd_equipoServicio" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
