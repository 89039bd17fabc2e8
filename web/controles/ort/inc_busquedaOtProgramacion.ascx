<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_busquedaOtProgramacion" %>
<table class="tbl_busquedaOtProgramacion">
    <tr><td><asp:Label ID="lbl_tercero" runat="server" Text="Cliente" /></td><td><samtags:BusquedaAvanzada ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" a_str_filtros="esCliente=1" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server" Text="Sucursal" /></td><td><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_str_campo="sucursal" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_equipo" runat="server" Text="Equipo" /></td><td><samtags:BusquedaAvanzada ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_depto" runat="server" Text="Departamento" /></td><td><samtags:BusquedaAvanzada ID="bus_depto" runat="server" a_str_tabla="ort_departamentoSolicitud" a_str_campo="departamentoSolicitud" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_zona" runat="server" Text="Zona" /></td><td><samtags:BusquedaAvanzada ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_str_campo="zona" /></td></tr>
    <tr><td><asp:Label ID="lbl_reporte" runat="server" Text="OT" /></td><td>
        <asp:RadioButtonList ID="rbl_reporte" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
            <asp:ListItem Value="" Text="Todas" Selected="True" />
            <asp:ListItem Value="1" Text="Reportadas" />
            <asp:ListItem Value="0" Text="Sin reportar" />
        </asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="lbl_fecha_fh" runat="server" /></td><td>
        <asp:Label ID="lbl_fecha_fh_busDesde" runat="server" Text="Desde" /> <samtags:FechaAvanzada ID="fec_fecha_fh" runat="server" a_str_prefijo="ff" />
        <asp:Label ID="lbl_fecha_fh_busA" runat="server" Text="hasta" /> <samtags:FechaAvanzada ID="fec_fecha_fh_bus" runat="server" a_str_prefijo="ff" />
        <samtags:BotonImagen ID="bti_buscarFecha" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" /></td></tr>
</table>
