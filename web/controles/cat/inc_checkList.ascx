<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_checkList" %>
<%-- Listas de chequeo sugeridas del modelo: árbol de todas las listas con casillas. --%>
<asp:TreeView ID="trv_listas" runat="server" ShowCheckBoxes="Leaf" EnableClientScript="false" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
