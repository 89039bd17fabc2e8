<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_gastos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagName="busquedaAvanzadaMultiple_0" TagPrefix="uc" %>
<asp:RadioButtonList ID="rblFiltroGastos" runat="server" AutoPostBack="true" RepeatDirection="Horizontal"><asp:ListItem Value="0" Text="Todos" Selected="True" /><asp:ListItem Value="1" Text="De la OT" /></asp:RadioButtonList>
<uc:busquedaAvanzadaMultiple_0 ID="busOtro" runat="server" a_str_tabla="cat_catalogo_otro" a_str_campo="catalogo" />
