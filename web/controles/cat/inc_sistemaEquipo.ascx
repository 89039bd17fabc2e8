<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_sistemaEquipo" %>
<%-- Sistemas del modelo: a qué modelo y versiones aplica cada sistema (casillas); agregar un sistema. --%>
<asp:Label ID="lbl_sistema" runat="server" CssClass="lbl" Text="Sistema:" />
<samtags:BusquedaAvanzada ID="bus_sistema" runat="server" a_str_tabla="cat_sistema" />
<samtags:BotonImagen ID="bti_agregar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" ToolTip="Agregar" CausesValidation="false" />
<asp:GridView ID="grd_sistemas" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
