<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_seleccionarOT" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/popup.ascx" TagName="popup_1" TagPrefix="uc" %>
<asp:Label ID="lbl_tituloOT" runat="server" />
<asp:HyperLink ID="hpl_numOT" runat="server" />
<asp:Label ID="lbl_ot" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_ot" runat="server" a_str_tabla="doc_documento_ot" a_str_campo="documento_numero" />
<samtags:BotonImagen ID="imb_busquedaOT" runat="server" ImageUrl="~/images/botones/busquedaot.gif" ToolTip="imb_busquedaOT" />
<samtags:BotonImagen ID="bti_buscarOT" runat="server" ImageUrl="~/images/botones/buscarot.gif" ToolTip="bti_buscarOT" />
<uc:popup_1 ID="pop" runat="server" />
