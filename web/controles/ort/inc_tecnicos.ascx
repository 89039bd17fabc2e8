<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_tecnicos" %>
<%@ Register Src="~/controles/general/busquedaAvanzadaMultiple.ascx" TagName="busquedaAvanzadaMultiple_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/grilla.ascx" TagName="grilla_1" TagPrefix="uc" %>
<asp:Label ID="lblTecnicos" runat="server" />
<asp:RadioButtonList ID="rblFiltroTecnicos" runat="server" AutoPostBack="true" RepeatDirection="Horizontal"><asp:ListItem Value="1" Text="Programados en las OT" /><asp:ListItem Value="2" Text="Todos" Selected="True" /></asp:RadioButtonList>
<asp:CheckBoxList ID="cbl_tecnicos" runat="server" AutoPostBack="true" />
<uc:busquedaAvanzadaMultiple_0 ID="busTecnicos" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" />
<table><tr id="tr_tecnicos" runat="server"><td></td></tr></table>
<samtags:BotonImagen ID="bti_agregar" runat="server" ImageUrl="~/images/botones/agregar.gif" ToolTip="bti_agregar" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="bti_eliminar" />
<asp:Label ID="lbl_mensaje" runat="server" />
<uc:grilla_1 ID="gri_tecnicos" runat="server" />
