<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_actividades" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagName="busquedaAvanzadaMultiple_0" TagPrefix="uc" %>
<asp:RadioButtonList ID="rblFiltroActividades" runat="server" AutoPostBack="true" RepeatDirection="Horizontal"><asp:ListItem Value="0" Text="Todas" Selected="True" /><asp:ListItem Value="1" Text="Planeadas" /><asp:ListItem Value="2" Text="Tempario" /></asp:RadioButtonList>
<asp:TreeView ID="trv_temparios" runat="server" />
<asp:TreeView ID="trv_items" runat="server" />
<asp:HiddenField ID="hdd_actividadDefectoID" runat="server" />
<asp:Label ID="lbl_actividadDefecto" runat="server" />
<samtags:BotonImagen ID="bti_agregar" runat="server" ImageUrl="~/images/botones/agregar.gif" ToolTip="bti_agregar" />
<uc:busquedaAvanzadaMultiple_0 ID="busActividades" runat="server" a_str_tabla="cat_catalogo_actividad" a_str_campo="catalogo" />
<div id="Div1" runat="server"></div>
