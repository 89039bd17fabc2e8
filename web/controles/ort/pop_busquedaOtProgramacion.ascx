<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_busquedaOtProgramacion" %>
<table class="tbl_busquedaOtProgramacion">
    <tr><td><asp:Label ID="lbl_tercero" runat="server" Text="Cliente" /></td><td><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" a_str_filtros="esCliente=1" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server" Text="Sucursal" /></td><td><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_str_campo="sucursal" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_equipo" runat="server" Text="Equipo" /></td><td><samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" /></td></tr>
    <tr><td><asp:Label ID="lbl_zona" runat="server" Text="Zona" /></td><td><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_str_campo="zona" /></td></tr>
    <tr><td><asp:Label ID="lbl_estado" runat="server" Text="Estado" /></td><td><samtags:BusquedaAvanzada ID="bus_estado" runat="server" a_str_tabla="doc_estadoTipoDocumento" a_str_campo="estadoTipoDocumento" /></td></tr>
    <tr><td><asp:Label ID="lbl_fecha_fh" runat="server" Text="Fecha" /></td><td>
        <asp:Label ID="lbl_fecha_fh_busDesde" runat="server" Text="Desde" /> <samtags:FechaAvanzada ID="fec_fecha_fh" runat="server" a_str_prefijo="ff" />
        <asp:Label ID="lbl_fecha_fh_busA" runat="server" Text="hasta" /> <samtags:FechaAvanzada ID="fec_fecha_fh_bus" runat="server" a_str_prefijo="ff" /></td></tr>
</table>
<samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="Aceptar" CausesValidation="false" />
