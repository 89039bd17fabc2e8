<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_busquedaOtReportar" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/fechaAvanzada.ascx" TagName="fechaAvanzada_1" TagPrefix="uc" %>
<asp:Label ID="lbl_id_tercero_cliente" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tercero_cliente" runat="server" a_str_tabla="ter_tercero" />
<asp:Label ID="lbl_id_sucursal" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" />
<asp:Label ID="lbl_id_tipoServicio" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tipoServicio" runat="server" a_str_tabla="gen_tipoServicio" />
<asp:Label ID="lbl_id_zona" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_zona" runat="server" a_str_tabla="gen_zona" />
<asp:Label ID="lbl_id_subtipoDocumento" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_subtipoDocumento" runat="server" a_str_tabla="doc_subtipoDocumento" />
<asp:Label ID="lbl_fecha_fh" runat="server" />
<asp:Label ID="lbl_fecha_fh_busDesde" runat="server" />
<asp:Label ID="lbl_fecha_fh_busA" runat="server" />
<uc:fechaAvanzada_1 ID="fec_fecha_fh" runat="server" />
<uc:fechaAvanzada_1 ID="fec_fecha_fh_bus" runat="server" />
<samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/images/botones/btiaceptar.gif" ToolTip="btiAceptar" />
