<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_cnt_cronogramaMantenimiento" Title="Cronograma de mantenimiento" %>
<%-- Cronograma de mantenimiento (027): calendario de cuatro meses coloreado por estado, visitas del día o de la semana,
     filtro, detalle de la visita (popup), corrimiento, órdenes de trabajo de las visitas y programación de técnicos. --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina" Text="Cronograma de mantenimiento" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popInterno" runat="server" />
    <table class="tbl_general">
        <tr>
            <td style="vertical-align:top"><samtags:Calendario ID="Calendario4meses1" runat="server" /></td>
            <td style="vertical-align:top">
    <asp:Panel ID="Panel2" runat="server">
    <table class="tbl_general">
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_contrato0" runat="server" CssClass="lbl" Text="Tipo de contrato:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipocontrato" runat="server" a_str_tabla="cnt_tipoContrato" a_str_campo="tipoContrato" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_tempario" runat="server" CssClass="lbl" Text="Rutina:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_tempario" runat="server" a_str_tabla="cat_catalogo" a_str_campo="catalogo" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_contrato" runat="server" CssClass="lbl" Text="Contrato:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_contrato" runat="server" a_str_tabla="cnt_contrato" a_str_campo="contrato" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_zona" runat="server" CssClass="lbl" Text="Zona:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_zona" runat="server" a_str_tabla="gen_zona" a_str_campo="zona" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_cliente" runat="server" CssClass="lbl" Text="Cliente:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_tercero" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" a_bol_postBack="true" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_familia" runat="server" CssClass="lbl" Text="Familia:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_familia" runat="server" a_str_tabla="gen_familia" a_str_campo="familia" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_sucursal" runat="server" CssClass="lbl" Text="Sucursal:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_str_campo="sucursal" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_tercero_equipo" runat="server" CssClass="lbl" Text="Propietario del equipo:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_tercero_equipo" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_modelo" runat="server" CssClass="lbl" Text="Modelo:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_modelo" runat="server" a_str_tabla="cat_catalogo" a_str_campo="catalogo" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_terceroComprador" runat="server" CssClass="lbl" Text="Comprador:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_terceroComprador" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_equipo" runat="server" CssClass="lbl" Text="Equipo:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_terceroProveedor" runat="server" CssClass="lbl" Text="Proveedor:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_terceroProveedor" runat="server" a_str_tabla="ter_tercero" a_str_campo="tercero" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_centroCosto" runat="server" CssClass="lbl" Text="Centro de costo:" /></td>
            <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_centroCosto" runat="server" a_str_tabla="gen_centroCosto" a_str_campo="centroCosto" /></td>
        </tr>
        <tr>
            <td colspan="2">
                <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Filtrar" CausesValidation="false" />
                <samtags:BotonImagen ID="bti_imprimir" runat="server" ImageUrl="~/images/botones/imprimir.gif" AlternateText="Imprimir" CausesValidation="false" />
                <samtags:BotonImagen ID="bti_ajustarcronograma" runat="server" ImageUrl="~/images/botones/girar.gif" AlternateText="Ajustar el cronograma" CausesValidation="false" />
            </td>
        </tr>
    </table>
    </asp:Panel>
            </td>
        </tr>
    </table>
    <asp:Panel ID="Panel3" runat="server">
        <asp:Label ID="lbl_fechaSel" runat="server" CssClass="lbl_titulo" />
        <table id="tbl_filtroFechas" runat="server" class="tbl_general">
            <tr>
                <td><asp:Label ID="lbl_fecha_filtroDesde" runat="server" CssClass="lbl" /></td>
                <td><samtags:FechaAvanzada ID="ff_fechaFiltroDesde" runat="server" /></td>
                <td><asp:Label ID="lbl_fecha_filtroHasta" runat="server" CssClass="lbl" /></td>
                <td><samtags:FechaAvanzada ID="ff_fechaFiltroHasta" runat="server" /></td>
                <td><asp:ImageButton ID="imbGuardarFiltro" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Ver el rango" CausesValidation="false" /></td>
            </tr>
        </table>
        <table id="tbl_nuevaOT" runat="server" class="tbl_general">
            <tr>
                <td><asp:Label ID="lbl_generarOT" runat="server" CssClass="lbl" Text="Órdenes de trabajo:" /></td>
                <td><samtags:BotonImagen ID="bti_agregarOT" runat="server" ImageUrl="~/images/botones/nuevo.gif" CausesValidation="false" /></td>
                <td><asp:CheckBox ID="chb_otrosEquipos" runat="server" Text="Una orden por contrato y equipo" /></td>
                <td><asp:Label ID="lbl_mensajeCrearOT" runat="server" CssClass="lbl_mensaje" /></td>
            </tr>
        </table>
    </asp:Panel>
    <asp:GridView ID="grd_visitas" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" />
    <asp:GridView ID="grd_visitas_dia" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
        <Columns>
            <asp:TemplateField>
                <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
                <ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField>
                <ItemTemplate>
                    <asp:Image ID="img_estilo" runat="server" CssClass='<%# "cronograma_" & Eval("estilo") %>' ImageUrl="~/images/iconos/visita.gif" AlternateText="Detalle" style="cursor:pointer" />
                    <asp:HiddenField ID="hddIdVisita" runat="server" Value='<%# Eval("id") %>' />
                </ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Visita"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
            <asp:TemplateField HeaderText="Orden">
                <ItemTemplate><asp:HyperLink ID="hyp_ot" runat="server" Target="_blank" NavigateUrl='<%# "../../forms/doc/doc_documento_ot.aspx?id=" & Eval("id_documento_ot") %>' Text='<%# If(CInt(Eval("id_documento_ot")) > 0, Eval("prefijo") & "-" & Eval("numero"), "") %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:BoundField DataField="contrato" HeaderText="Contrato" />
            <asp:BoundField DataField="equipo" HeaderText="Equipo" />
            <asp:BoundField DataField="equipo_serial" HeaderText="Serial" />
            <asp:BoundField DataField="tercero_nombrecorto" HeaderText="Cliente" />
            <asp:BoundField DataField="sucursal" HeaderText="Sucursal" />
            <asp:BoundField DataField="tempario" HeaderText="Rutina" />
            <asp:BoundField DataField="fecha" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy}" />
        </Columns>
    </asp:GridView>
    <asp:LinkButton ID="lnkSeleccionarVisita" runat="server" CausesValidation="false" />
    <asp:HiddenField ID="hddIdVisita" runat="server" />
    <asp:Panel ID="tbl_fechaOT" runat="server">
        <asp:Label ID="lbl_fechaOT" runat="server" CssClass="lbl" Text="Correr las visitas elegidas al:" />
        <samtags:FechaAvanzada ID="fec_fechaOT" runat="server" />
        <asp:CheckBox ID="chb_corrimientoSiguientesVisitas" runat="server" />
        <samtags:BotonImagen ID="bti_corrimiento" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Correr" CausesValidation="false" />
        <asp:Label ID="lbl_mensajeError" runat="server" CssClass="lbl_mensaje" />
        <samtags:FechaAvanzada ID="fec_fechaOT_as" runat="server" Visible="false" />
    </asp:Panel>
    <asp:Panel ID="pnl_programarUsuario" runat="server">
        <asp:Label ID="lbl_tecnicosUsuarios" runat="server" CssClass="lbl" />
        <samtags:BusquedaAvanzada ID="busTecnicosUsuarios" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" />
        <samtags:BotonImagen ID="imb_AceptarUsua" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Asignar" CausesValidation="false" />
        <asp:Label ID="lbl_mensajeProgramacionUsuario" runat="server" CssClass="lbl_mensaje" />
    </asp:Panel>
    <asp:Panel ID="pnl_programar" runat="server">
        <table class="tbl_general">
            <tr><td><asp:Label ID="lbl_inicio" runat="server" CssClass="lbl" /></td><td><samtags:FechaAvanzada ID="fecFechaIni" runat="server" a_str_prefijo="ff" /></td>
                <td><asp:Label ID="lbl_final" runat="server" CssClass="lbl" /></td><td><samtags:FechaAvanzada ID="fecFechaFin" runat="server" a_str_prefijo="ff" /></td></tr>
            <tr><td><asp:Label ID="lbl_hinicio" runat="server" CssClass="lbl" /></td><td><samtags:FechaAvanzada ID="fecHoraIni" runat="server" /></td>
                <td><asp:Label ID="lbl_hfin" runat="server" CssClass="lbl" /></td><td><samtags:FechaAvanzada ID="fecHoraFin" runat="server" /></td></tr>
            <tr><td><asp:Label ID="lbl_dia" runat="server" CssClass="lbl" /></td><td colspan="3"><asp:CheckBoxList ID="cblDiasSemana" runat="server" RepeatDirection="Horizontal" /></td></tr>
            <tr><td><asp:Label ID="lbl_comentario" runat="server" CssClass="lbl" /></td><td colspan="3"><asp:TextBox ID="txt_comentario" runat="server" CssClass="txt_formulario" /></td></tr>
            <tr><td><asp:Label ID="lbl_tecnicos" runat="server" CssClass="lbl" /></td><td colspan="3"><samtags:BusquedaAvanzadaMultiple ID="busTecnicos" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" /></td></tr>
            <tr><td colspan="4"><asp:CheckBox ID="chk_parciales" runat="server" /> <asp:CheckBox ID="chk_otsParaTodos" runat="server" />
                <samtags:BotonImagen ID="imb_AceptarPro" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Programar" CausesValidation="false" />
                <asp:Label ID="lbl_mensajeProgramacion" runat="server" CssClass="lbl_mensaje" /></td></tr>
        </table>
    </asp:Panel>
</asp:Content>
