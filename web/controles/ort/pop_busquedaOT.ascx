<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_busquedaOT" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagName="fechaAvanzada_1" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/grilla.ascx" TagName="grilla_2" TagPrefix="uc" %>
<asp:Label ID="lbl_documentoOT" runat="server" />
<asp:TextBox ID="txt_prefijoOT" runat="server" />
<asp:TextBox ID="txt_documentoOT" runat="server" />
<ajaxToolkit:FilteredTextBoxExtender ID="ftb_documentoOT" runat="server" TargetControlID="txt_documentoOT" FilterType="Numbers" />
<asp:Label ID="lbl_id_tercero_cliente" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tercero_cliente" runat="server" a_str_tabla="ter_tercero" />
<asp:Label ID="lbl_id_sucursal" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" />
<asp:Label ID="lbl_id_zona" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_zona" runat="server" a_str_tabla="gen_zona" />
<asp:Label ID="lbl_fecha_fh" runat="server" />
<asp:Label ID="lbl_fecha_fh_busDesde" runat="server" />
<asp:Label ID="lbl_fecha_fh_busA" runat="server" />
<uc:fechaAvanzada_1 ID="fec_fecha_fh" runat="server" />
<uc:fechaAvanzada_1 ID="fec_fecha_fh_bus" runat="server" />
<asp:Label ID="lbl_id_tipoServicio" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tipoServicio" runat="server" a_str_tabla="gen_tipoServicio" />
<samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/images/botones/btiaceptar.gif" ToolTip="btiAceptar" />
<asp:Panel ID="pnl_filtros" runat="server" />
<uc:grilla_2 ID="grilla" runat="server" />
<div id="div_grilla" runat="server"></div>
<asp:Label ID="lbl_mensaje" runat="server" />
