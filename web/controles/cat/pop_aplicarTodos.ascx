<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_aplicarTodos" %>
<%-- Aplica el atributo a todos los modelos de equipo activos. --%>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aplicar a todos" ToolTip="Aplicar a todos" CausesValidation="false" />
