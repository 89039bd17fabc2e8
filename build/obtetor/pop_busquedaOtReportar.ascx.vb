' Runs a search popup over OT documents. Setting its parameter labels the fields from metadata
' resources, binds each lookup and applies CSS classes. Clicking accept turns the chosen values
' into a SQL-style filter and raises OnAceptar with it. A lookup adds its condition only when its
' value is positive, the two date boxes bound a range, and three state codes are always excluded.
Imports System.Web.UI
Imports system.web.ui.WebControls
Imports System.Web
Imports samm_web
Imports capadatos.samm_datos

Partial Class controles_ort_pop_busquedaOtReportar
    Inherits obtetor.Componente

    ''' <summary>
    ''' The base handling runs first, then the labels and lookups are prepared before the user
    ''' searches.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        s_inicializarControles()
        s_cssBusqueda()
    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub


    '/// Nombre:				s_inicializarControles
    '/// Descripcion:	    Inicializa los controles de busqueda con su metadata
    '/// Fecha_Creacion:     23/04/2010
    '/// Fecha_Modificacion:	27/04/2010
    Private Sub s_inicializarControles()
        lbl_id_sucursal.Text = resources.res_metadata.doc_documento_ot_id_sucursal
        lbl_fecha_fh.Text = resources.res_metadata.doc_documento_fecha_fh
        lbl_id_subtipoDocumento.Text = resources.res_metadata.doc_documento_id_subtipodocumento
        lbl_id_tipoServicio.Text = resources.res_metadata.gen_tiposervicio_tiposervicio
        lbl_id_zona.Text = resources.res_metadata.gen_zona_zona
        lbl_id_tercero_cliente.Text = resources.res_metadata.doc_documento_id_tercero_cliente

        ' Each lookup loads its options here, and s_capturaFiltro later reads its
        ' ValorSeleccionado.
        bus_subtipoDocumento.s_enlazar()
        bus_sucursal.s_enlazar()
        bus_tercero_cliente.s_enlazar()
        bus_tipoServicio.s_enlazar()
        bus_zona.s_enlazar()
    End Sub


    '/// Nombre:				s_cssBusqueda
    '/// Descripcion:	    Especifica el cssClass que tomarán los controles que lo permitan.
    '/// Fecha_Creacion:     07/05/2010
    Private Sub s_cssBusqueda()
        bus_tipoServicio.CssClass = "_bus"
        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "_bus"
        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"

        bus_subtipoDocumento.CssClass = "_bus"
        bus_tercero_cliente.CssClass = "_bus"
    End Sub


    '/// Nombre:				s_capturaFiltro
    '/// Descripcion:	    Construye el string de búsqueda desde los controles de tipo filtro y provoca el evento OnAceptar del componente.
    '/// Fecha_Creacion:     27/04/2010
    Public Sub s_capturaFiltro()

        Dim str_filtro As String = ""

        ' A value of 0 or less means nothing was chosen, so the condition is skipped; each
        ' condition starts with an "and" that is stripped at the end.
        If bus_subtipoDocumento.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [doc_documento_ot_id_subtipoDocumento]=" & bus_subtipoDocumento.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [id_sucursal]=" & bus_sucursal.ValorSeleccionado
        End If

        If bus_zona.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [id_zona]=" & bus_zona.ValorSeleccionado
        End If

        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [doc_documento_ot_id_tercero_cliente]=" & bus_tercero_cliente.ValorSeleccionado
        End If


        If bus_tipoServicio.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [id_tipoServicio]=" & bus_tipoServicio.ValorSeleccionado
        End If

        If fec_fecha_fh.Texto <> "" Then
            ' The date is written as dd/MM/yyyy and parsed with SQL Server style 103, which reads
            ' the same day-month-year order, giving an inclusive lower bound.
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If fec_fecha_fh_bus.Texto <> "" Then
            ' Adding one day and comparing with < keeps the whole end day, so a to-date of day D
            ' also matches afternoon times on D.
            str_filtro = str_filtro & " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If

        ' This clause is always appended, so the string is never empty when the leading "and" is
        ' removed.
        str_filtro &= " and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'NUE' "


        'Se quita el and inicial
        str_filtro = str_filtro.Trim().Substring(4)

        ' Listeners receive the filter as the CommandArgument of a command named filtroAvanzado.
        MyBase.OnAceptar(New CommandEventArgs("filtroAvanzado", str_filtro))
    End Sub


End Class
