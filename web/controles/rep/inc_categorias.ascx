<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_inc_categorias" %>
<%-- Pestaña Categorías de un reporte: el árbol de categorías con las del reporte marcadas y sus rutas; al elegir una
     marcada se edita en pop_categoria. --%>
<asp:TreeView ID="trv_categorias" runat="server" ShowLines="true" />
<asp:Label ID="lbl_ruta" runat="server" CssClass="lbl" />
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
