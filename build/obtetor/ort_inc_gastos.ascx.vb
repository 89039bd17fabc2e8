' Lets a user attach an expense (gasto) and its detail lines to a technical report, with the
' report id and the expense state kept in ViewState across postbacks. s_enlazar is the entry
' point: it loads the report, filters the expense search, sets visibility and then calls
' s_enlazarControlesGasto, which fills the detail grid through s_cargarDetalleGasto and rebinds
' the catalog searches. Choosing a catalog item in bus_otro creates the expense when the report
' has none (s_crearGasto) and inserts detail lines (s_crearDetalleGasto). The save button writes
' grid edits back, and deleting a row deactivates the line and its work-order link. m_obj_reporte
' is an ordinary field that starts as Nothing on each request, so handlers reload it before use,
' and accepting the legalization popup locks the edit controls.
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports samm_logica
Imports System.Web.Profile
Imports capadatos.samm_datos.tablas
Imports System.Web.UI

''' <summary>
''' The report being edited is identified by a_int_idReporte, which s_enlazar sets; handlers that
''' run before it on a new request see 0.
''' </summary>
Public Class controles_ort_inc_gastos
    Inherits samm_web.formularioASCX

    Protected WithEvents lbl_gasto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_gastos As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_gasto As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_subtipo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_subtipo As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_otro As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_otro As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bti_aprobar As Global.controles.BotonImagen
    Protected WithEvents grd_detalleGasto As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents lbl_mensajeGasto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_mensajeGasto2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bti_guardarGasto As Global.controles.BotonImagen
    Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tbl_gasto As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents popupInterno1 As Global.samm_controles.controles_general_popup

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            ' DirectCast throws InvalidCastException if the request's profile is not a
            ' DefaultProfile.
            Return DirectCast(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Public Property a_int_idReporte() As Integer
        Get
            ' CInt of a missing ViewState entry gives 0, so before s_enlazar stores an id every
            ' reader gets report 0.
            Return CInt(ViewState("a_int_idReporte"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property

    ''' <summary>
    ''' Estado del gasto, para asignar permisos en el detalle
    ''' </summary>
    Public Property m_str_estadoGasto() As String
        Get
            ' CStr of a missing entry gives Nothing, so the "CER" test in RowDataBound stays false
            ' until s_enlazar stores a code. It is stored only when the report already had an
            ' expense at binding time.
            Return CStr(ViewState("m_str_estadoGasto"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_estadoGasto") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached report for the current request only; every method that needs it checks for Nothing
    ''' and reloads it.
    ''' </summary>
    Private m_obj_reporte As capadatos.samm_datos.ort_reporteTecnico

    ''' <summary>
    ''' Adds the chosen catalog item as a detail line. The target is the expense picked in
    ''' bus_gasto, else the report's stored expense; if the report has neither, a new expense is
    ''' created first. In every case the controls are rebound afterwards.
    ''' </summary>
    Protected Sub bus_otro_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_otro.seleccionar
        'Crea un detalle de gasto al departir de la busquedas, unicamente para el controlSi está creado el gasto, solo para buscar OT, Reporte
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)
        End If

        If bus_gasto.ValorSeleccionado > 0 Then 'gasto existe

            ' ValorSeleccionado is passed as the expense-id list. The report's OT list is used to
            ' link the new line to its work orders.
            Me.s_crearDetalleGasto(bus_gasto.ValorSeleccionado, bus_otro.ValorSeleccionado, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))

        Else

            If m_obj_reporte.a_int_id_gasto = 0 Then 'gasto no existe

                ' With no stored expense, s_guardarTabGasto goes to s_crearGasto, which also
                ' inserts the detail line for bus_otro's selection.
                Me.s_guardarTabGasto()

            Else

                s_crearDetalleGasto(m_obj_reporte.a_int_id_gasto.ToString, bus_otro.ValorSeleccionado, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))

            End If
        End If
        s_enlazarControlesGasto()
    End Sub

    ''' <summary>
    ''' Opens the legalization popup for the selected expense, or for the report's stored expense
    ''' when nothing is selected in the search.
    ''' </summary>
    Protected Sub bti_aprobar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aprobar.Click
        popupInterno1.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "pop_legalizar")
        popupInterno1.a_str_control = "gas/pop_legalizar.ascx"
        popupInterno1.a_bol_mostrarSAMM = True
        If bus_gasto.ValorSeleccionado > 0 Then
            popupInterno1.a_str_parametro = bus_gasto.ValorSeleccionado
        Else
            ' Reloads the report here instead of using m_obj_reporte, which is still Nothing on
            ' this postback.
            popupInterno1.a_str_parametro = (New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)).a_int_id_gasto
        End If
        popupInterno1.a_bol_visible = True
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Hands popupInterno1 to the inherited popup member during Init, before any control event
        ' handler of the request runs.
        Me.popup = popupInterno1
    End Sub

    Protected Sub popupInterno1_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno1.aceptar

        ' The double cast throws if the popup raises anything other than CommandEventArgs. Only
        ' the "legalizar" command locks the catalog search, the buttons and the per-row edit and
        ' delete buttons.
        If DirectCast(DirectCast(e, Object), CommandEventArgs).CommandName = "legalizar" Then
            Me.lbl_otro.Visible = False
            Me.bus_otro.Visible = False
            Me.bti_aprobar.Visible = False
            Me.bti_guardarGasto.Enabled = False
            'deshabilita el detalle
            For Each rwGasto As GridViewRow In grd_detalleGasto.Rows
                DirectCast(rwGasto.FindControl("imbDetalle"), ImageButton).Enabled = False
                DirectCast(rwGasto.FindControl("imbEliminar"), ImageButton).Enabled = False
            Next

        End If

    End Sub

    ''' <summary>
    ''' p_id is the technical report id. It is saved to ViewState first, because every later step
    ''' and every postback handler reads a_int_idReporte.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_id As Integer)

        'busca programaciones por trabajo, la primera asuma el solicitante
        Dim dtb_ProgramcionesReporte As DataTable
        Dim int_terceroAutenticado As Integer = Perfil.f_int_terceroAutenticado(CStr(f_int_usuarioActual), f_str_empresaActual)

        a_int_idReporte = p_id
        ' Gets the distinct users programmed on the report. The row count later decides whether
        ' the expense search is shown, and the ids limit which expenses it offers.
        dtb_ProgramcionesReporte = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reportetecnico=" & a_int_idReporte, "id_usuario", "distinct id_usuario", "")
        ' The search filter and bind run only while the field is still Nothing, which is the usual
        ' case when s_enlazar is the first caller in the request.
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)
            If m_obj_reporte.a_int_id_gasto = 0 Then
                ' With no linked expense, the search offers expenses in state NUE or APR whose
                ' requester is one of the programmed users, built from the id_usuario column by
                ' f_str_campoToComas.
                bus_gasto.a_str_filtros = "doc_estadotipodocumento_estadotipodocumento_codigo in('NUE','APR') and id_usuario_solicitante in ( " & Miscelanea.f_str_campoToComas(dtb_ProgramcionesReporte, "id_usuario", ",") & ")"
            Else
                ' With a linked expense, the search is limited to that single id. Its state code
                ' is read through the expense's state record so RowDataBound can lock the rows.
                bus_gasto.a_str_filtros = "id=" & m_obj_reporte.a_int_id_gasto
                'Con aprobado o cerrado solo se puede visualizar  'Creado' 'Aprobado', 'Cerrado',
                m_str_estadoGasto = (New capadatos.samm_datos.doc_estadoTipoDocumento((New capadatos.samm_datos.gas_gasto(m_obj_reporte.a_int_id_gasto, -1)).a_int_id_estadoTipoDocumento, -1)).a_str_estadoTipoDocumento_codigo
            End If
            'bug#155 se define los campos que se van a visualizar en la busqueda avanzada

            bus_gasto.a_str_camposDrop = "gasto,fecha_ff,valor"
            bus_gasto.s_enlazar()
        End If
        s_inicializarControles()
        lbl_mensajeGasto2.Visible = False
        Dim objGasto As New gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)
        ' Both branches preselect the report's expense and differ only in visibility. For example,
        ' with one programmed user the search and its label are shown; with three they are hidden.
        If dtb_ProgramcionesReporte.Rows.Count = 1 Then 'un solo empleado
            bus_gasto.ValorSeleccionado = objGasto.a_int_id
            bus_gasto.Visible = True
            lbl_gasto.Visible = True
        Else
            bus_gasto.ValorSeleccionado = objGasto.a_int_id
            Me.lbl_gasto.Visible = False
            Me.bus_gasto.Visible = False
        End If

        Me.s_enlazarControlesGasto()

        If m_obj_reporte IsNot Nothing Then
            ' Runs after s_enlazarControlesGasto, so the permission-based Enabled flags are
            ' applied on top of the visibility that method chose.
            Me.s_cambiarestadoControlesGastos(m_obj_reporte.a_int_id)
        End If

    End Sub

    ''' <summary>
    ''' Sets the detail grid and the edit controls from the expense selected in bus_gasto, or from
    ''' the report's stored expense when nothing is selected. It then clears and rebinds the catalog
    ''' searches.
    ''' </summary>
    Private Sub s_enlazarControlesGasto()
        If bus_gasto.ValorSeleccionado > 0 Then

            s_cargarDetalleGasto(bus_gasto.ValorSeleccionado)
            grd_detalleGasto.Visible = True
            bti_aprobar.Visible = True
            bti_guardarGasto.Visible = True
            bus_otro.Visible = True
            If bus_gasto.ValorSeleccionado > 0 Then
                Dim objGasto As New capadatos.samm_datos.gas_gasto(bus_gasto.ValorSeleccionado, f_int_usuarioActual)
                ' A selected expense in the closed state (CER) keeps its grid but hides approve,
                ' save and catalog search.
                If objGasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("CER", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    bti_aprobar.Visible = False
                    bti_guardarGasto.Visible = False
                    bus_otro.Visible = False
                End If
                lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto") & ": " & objGasto.a_int_numero

            End If

        Else
            ' Neither a selection nor a stored expense: shows the noGasto text and hides the grid
            ' and the approve button.
            If m_obj_reporte.a_int_id_gasto = 0 Then
                bti_aprobar.Visible = False
                lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "noGasto")
                grd_detalleGasto.Visible = False
            Else
                Dim objGasto As New capadatos.samm_datos.gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)
                lbl_gasto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto") & ": " & objGasto.a_int_numero
                'Cuando está aprobada, solo puede cerrar el doc solicitud, pero no el gasto
                If objGasto.a_int_id_estadoTipoDocumento > samm_logica.Documento.f_int_estadoDocumento("NUE", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    bti_aprobar.Visible = False
                    bti_guardarGasto.Visible = False
                    bus_otro.Visible = False
                ElseIf objGasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("CER", 0, f_str_empresaActual("doc_estadoTipoDocumento")) Then
                    bti_aprobar.Visible = False
                    bti_guardarGasto.Visible = False
                    bus_otro.Visible = False
                Else
                    bti_aprobar.Visible = True
                    bti_guardarGasto.Visible = True
                    bus_otro.Visible = True
                End If

                ' The grid is loaded after the button visibility is set, because
                ' s_cargarDetalleGasto shows or hides the last two columns from
                ' bti_aprobar.Visible.
                s_cargarDetalleGasto(objGasto.a_int_id.ToString)
                grd_detalleGasto.Visible = True

            End If
        End If

        bus_otro.ValorSeleccionado = -1 'para vaciar los catalogos del enlazar que se encuentren en el session

        ' Both searches are rebound after the reset so the catalog list reflects the cleared
        ' selection and the current subtype filter.
        bus_otro.s_enlazar()
        bus_subtipo.s_enlazar()

    End Sub

    'Carga el detalle del gasto
    Private Sub s_cargarDetalleGasto(ByVal p_str_gasto As String)

        Dim dtt_detalleGasto As DataTable
        ' Normalizes the id list before it is put into both queries. For example, "12, x,15"
        ' becomes "12,15".
        Dim str_idsGasto As String = f_str_listaEnteros(p_str_gasto)
        dtt_detalleGasto = capadatos.samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("active=1 and id_gasto in( " & str_idsGasto & ")", "", "id,detalleGasto as detalle,cat_catalogo_catalogo as catalogo,valor,cantidad,cat_catalogo_codigoInventario as codigoInventario", f_str_empresaActual("gas_detalleGasto"))
        grd_detalleGasto.DataSource = dtt_detalleGasto
        grd_detalleGasto.DataBind()

        'Verificar si hay más de un elemento, nos da error de minimos
        Dim dtt As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando(" SELECT id_catalogo, count(*) FROM gas_detalleGasto where id_gasto in (" & str_idsGasto & ")" & " and active=1 GROUP BY id_catalogo HAVING COUNT(*)>1")
        If dtt.Rows.Count > 0 Then
            lbl_mensajeGasto2.Visible = True
            lbl_mensajeGasto2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "dupligasto")
        End If

        ' The last two grid columns are shown or hidden together with the approve button, so the
        ' grid's column order must keep them at the end.
        If bti_aprobar.Visible = True Then
            grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 1).Visible = True
            grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 2).Visible = True
        Else
            grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 1).Visible = False
            grd_detalleGasto.Columns(grd_detalleGasto.Columns.Count - 2).Visible = False
        End If

        ' An expense with no active lines cannot be sent to legalization, so the approve button is
        ' hidden.
        If dtt_detalleGasto.Rows.Count = 0 Then
            bti_aprobar.Visible = False
        End If
    End Sub

    'Convierte una lista de identificadores separados por coma en una lista de enteros
    Private Shared Function f_str_listaEnteros(ByVal p_str_lista As String) As String
        Dim lst_valores As New Global.System.Collections.Generic.List(Of String)
        If p_str_lista IsNot Nothing Then
            For Each str_valor As String In p_str_lista.Split(","c)
                Dim int_valor As Integer
                If Integer.TryParse(str_valor.Trim(), int_valor) Then
                    lst_valores.Add(int_valor.ToString())
                End If
            Next
        End If
        Return String.Join(",", lst_valores.ToArray())
    End Function

    ''' <summary>
    ''' Sets the label texts from resource files and limits the subtype search to catalog type 6,
    ''' the same type s_crearDetalleGasto and bus_subtipo_seleccionar treat as 'otros'.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_otro.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        lbl_subtipo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_subtipocatalogo_subtipocatalogo")
        bti_aprobar.ToolTip = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "pop_legalizar")
        lbl_gastos.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gas_gasto_gasto")
        bus_subtipo.a_str_filtroTemporal = "id_tipoCatalogo=" & 6
    End Sub

    ''' <summary>
    ''' In the shown code it is called only from bus_otro_seleccionar when the report has no
    ''' expense, so that caller always reaches s_crearGasto.
    ''' </summary>
    Private Sub s_guardarTabGasto()
        If m_obj_reporte.a_int_id_gasto = 0 Then
            Me.s_crearGasto(bus_otro.ValorSeleccionado)
        Else
            s_guardarDetalleGasto()
        End If
    End Sub

    ''' <summary>
    ''' Creates a new expense in state NUE from the report's first programming row. It links the
    ''' expense to the report, saves the report, adds the detail lines from p_str_gastos and selects
    ''' the new expense in the search.
    ''' </summary>
    Private Sub s_crearGasto(ByVal p_str_gastos As String)

        Dim objGasto As New capadatos.samm_datos.gas_gasto(f_int_usuarioActual)
        Dim dttOts As DataTable
        Dim objOt As capadatos.samm_datos.doc_documento_ot
        dttOts = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "[id_documento.ot] as ot, desde_fh as fecha,id_usuario", f_str_empresaActual)
        ' Requires at least one programming row for the report; with none, Rows(0) throws.
        objOt = New capadatos.samm_datos.doc_documento_ot(CInt(dttOts.Rows(0).Item("ot")), f_int_usuarioActual)

        ' Builds the description from the OT's prefix, number and text. For example, prefix "OT",
        ' number 45 and text "Bomba" give "OT - 45  Bomba", with two spaces before the text.
        objGasto.a_str_gasto = objOt.a_str_prefijo & " - " & objOt.a_int_documento_numero & "  " & objOt.a_str_documento_ot
        objGasto.a_dat_fecha_ff = CDate(dttOts.Rows(0).Item("fecha"))
        objGasto.a_int_id_tipogasto = 2
        objGasto.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoDocumento("NUE", 0, f_str_empresaActual("doc_estadoTipoDocumento"))
        objGasto.a_int_id_usuario_solicitante = CInt(dttOts.Rows(0).Item("id_usuario"))
        ' The expense number comes from Gasto.f_int_siguenteGasto for the company's gas_gasto
        ' source.
        objGasto.a_int_numero = Gasto.f_int_siguenteGasto(f_str_empresaActual("gas_gasto"))

        objGasto.a_str_concepto = m_obj_reporte.a_str_trabajos
        objGasto.a_bol_consignado = False
        objGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual("gas_gasto"), Nothing)

        ' The id read after f_strInsertar is written to the report before the detail lines are
        ' created, so a later postback finds the expense through the report.
        m_obj_reporte.a_int_id_gasto = objGasto.a_int_id
        m_obj_reporte.f_strActualizar(Nothing)
        s_crearDetalleGasto(objGasto.a_int_id, p_str_gastos, Reporte.f_str_OTsPorReporte(a_int_idReporte, f_str_empresaActual))
        bus_gasto.ValorSeleccionado = (objGasto.a_int_id)

    End Sub

    ''' <summary>
    ''' Inserts one detail line for every pair of catalog id and expense id in the two comma lists.
    ''' For example, catalogs "5,8" and expense "12" give two lines in expense 12. Expense tokens
    ''' that are not numeric are skipped, while a non-numeric catalog token makes CInt throw.
    ''' </summary>
    Private Sub s_crearDetalleGasto(ByVal p_str_idGasto As String, ByVal p_str_detalleGastos As String, ByVal p_str_ots As String)

        'p_str_detalleGastos son los gastos a insertar
        'p_str_idGastos son los gastos donde se va insertar

        Dim str_mensaje As String = ""
        Dim objCatalogo As capadatos.samm_datos.cat_catalogo
        Dim objDetalleGasto As capadatos.samm_datos.gas_detalleGasto
        Dim dtt_existeOT As DataTable
        Dim p_bol_GastoNoExist As Boolean = True

        ' Sorted by desde_fh, so Rows(0) is the earliest programming date, which every new line
        ' uses as its date. The report needs at least one programming row.
        dtt_existeOT = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "desde_fh", "desde_fh as fecha", f_str_empresaActual)

        ' An empty or Nothing catalog list inserts nothing, since in VB Nothing compares equal to
        ' "".
        If p_str_detalleGastos <> "" Then 'Incluir OT, si hay OT

            For Each str_detalleGasto As String In p_str_detalleGastos.Split(","c)
                For Each str_gasto As String In p_str_idGasto.Split(","c)
                    If Miscelanea.EsNumero(str_gasto) Then
                        p_bol_GastoNoExist = True
                        Dim dtt_detGastosUnicos As DataTable = capadatos.samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("id_gasto in (" & str_gasto & ") and id_catalogo=" & CInt(str_detalleGasto), "", "id", f_str_empresaActual)
                        If dtt_detGastosUnicos.Rows.Count > 0 Then
                            p_bol_GastoNoExist = True
                        End If
                        If p_bol_GastoNoExist Then

                            objDetalleGasto = New capadatos.samm_datos.gas_detalleGasto(f_int_usuarioActual)
                            objCatalogo = New capadatos.samm_datos.cat_catalogo(CInt(str_detalleGasto), f_int_usuarioActual)
                            objDetalleGasto.a_dat_fecha_ff = CDate(dtt_existeOT.Rows(0).Item("fecha"))
                            objDetalleGasto.a_int_id_catalogo = CInt(str_detalleGasto)
                            objDetalleGasto.a_int_id_gasto = CInt(str_gasto)
                            ' Each new line starts with quantity 1. The value is the catalog_otro
                            ' cost for type-6 items and the catalog sale price for all others.
                            objDetalleGasto.a_dbl_cantidad = 1
                            If objCatalogo.a_int_id_tipoCatalogo = 6 Then 'otros
                                'Busca precio de catalogo_otro
                                objDetalleGasto.a_dbl_valor = New capadatos.samm_datos.cat_catalogo_otro(objCatalogo.a_int_id, f_int_usuarioActual).a_dbl_costo
                            Else
                                objDetalleGasto.a_dbl_valor = objCatalogo.a_dbl_precioVenta
                            End If
                            objDetalleGasto.a_str_detalleGasto = objCatalogo.a_str_catalogo
                            objDetalleGasto.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                            If str_mensaje = "" Then
                                ' The OT link call runs only while str_mensaje is still empty.
                                ' Once it returns a non-empty text, later lines inserted in the
                                ' same call skip it.
                                str_mensaje = (New capadatos.samm_datos.gas_documento_ot_detalleGasto(f_int_usuarioActual).f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(p_str_ots), objDetalleGasto.a_int_id, f_str_empresaActual, f_str_licencia(True)))
                                bti_aprobar.Visible = True
                            End If

                        Else
                            lbl_mensajeGasto.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "yaexistegasto")
                        End If

                    End If
                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Saves the grid's edited text, value and quantity for every row of the selected expense.
    ''' First it re-points the report to that expense when they differ.
    ''' </summary>
    Private Sub s_guardarDetalleGasto()

        If m_obj_reporte Is Nothing And a_int_idReporte > 0 Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idReporte, f_int_usuarioActual)
        End If

        If m_obj_reporte IsNot Nothing AndAlso bus_gasto.ValorSeleccionado > 0 Then

            ' When the search selection differs from the report's stored expense, the report is
            ' updated so the selected expense becomes the linked one.
            If bus_gasto.ValorSeleccionado <> m_obj_reporte.a_int_id_gasto Then
                'se creo un gasto por cualquiuen razon
                'se debe actualizar el campo en el reporte tecnico
                m_obj_reporte.a_int_id_gasto = bus_gasto.ValorSeleccionado
                m_obj_reporte.f_strActualizar(Nothing)
            End If

            Dim lbl_id As Label
            Dim objGasto As New Gasto

            Dim objDetalleGasto As capadatos.samm_datos.gas_detalleGasto
            Dim txt_detalleGasto As TextBox

            For Each rwGasto As GridViewRow In grd_detalleGasto.Rows
                lbl_id = DirectCast(rwGasto.FindControl("lbl_id"), Label)
                ' lbl_id in each row holds the detail line id, which is the key used to reload and
                ' update the line.
                objDetalleGasto = New capadatos.samm_datos.gas_detalleGasto(CInt(lbl_id.Text), f_int_usuarioActual)
                txt_detalleGasto = DirectCast(rwGasto.FindControl("txt_detalle"), TextBox)
                objDetalleGasto.a_str_detalleGasto = txt_detalleGasto.Text
                txt_detalleGasto = DirectCast(rwGasto.FindControl("txt_valor"), TextBox)
                ' Value and quantity are updated only when the text is numeric, so a blank or
                ' invalid entry keeps the stored number.
                If IsNumeric(txt_detalleGasto.Text) Then
                    objDetalleGasto.a_dbl_valor = CDbl(txt_detalleGasto.Text)
                End If
                txt_detalleGasto = DirectCast(rwGasto.FindControl("txt_cantidad"), TextBox)
                If IsNumeric(txt_detalleGasto.Text) Then
                    objDetalleGasto.a_dbl_cantidad = CDbl(txt_detalleGasto.Text)
                End If

                objDetalleGasto.f_strActualizar(Nothing)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Legalizes the selected expense, or the report's stored expense, and appends the returned
    ''' text to lbl_mensaje. The report id here comes from the query-string value rt.
    ''' </summary>
    Private Sub s_legalizarGasto()
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(CInt(Request.QueryString("rt")), f_int_usuarioActual)
        End If
        If bus_gasto.ValorSeleccionado > 0 Then
            Dim objGasto As New gas_gasto(bus_gasto.ValorSeleccionado, f_int_usuarioActual)
            lbl_mensaje.Text &= Gasto.f_str_legalizarGasto(objGasto, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual)
        Else
            Dim objGasto As New gas_gasto(m_obj_reporte.a_int_id_gasto, f_int_usuarioActual)

            lbl_mensaje.Text &= Gasto.f_str_legalizarGasto(objGasto, f_str_licencia(True), f_str_empresaActual("doc_itemDocumento"), f_int_usuarioActual)

        End If

        If lbl_mensajeGasto.Text = "" Then
            ' Redirects back to the report page with the same rt only when lbl_mensajeGasto is
            ' empty.
            Response.Redirect("ort_reporteTecnico.aspx?n=7&rt=" & Request.QueryString("rt"))
        End If
    End Sub

    Protected Sub grd_detalleGasto_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_detalleGasto.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim img As ImageButton
            img = CType(e.Row.FindControl("imbDetalle"), ImageButton)
            ' The edit button opens the detail window on the client and returns false so no
            ' postback happens. For example, a row id of 31 passes '&id=31'.
            img.OnClientClick = "popup_ventanaNuevo('gas_detalleGasto','' ,'' ,'' ,'&id=" & CType(e.Row.DataItem, System.Data.DataRowView).Row.Item("id") & "');return false;"
            'Hay que bloquear el detalle
            If m_str_estadoGasto = "CER" Then
                ' Rows of an expense recorded as CER at binding time lose their edit and delete
                ' buttons.
                DirectCast(e.Row.FindControl("imbDetalle"), ImageButton).Visible = False
                DirectCast(e.Row.FindControl("imbEliminar"), ImageButton).Visible = False
            End If
        End If

    End Sub

    Protected Sub grd_detalleGasto_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grd_detalleGasto.RowDeleting
        ' Deletion is handled in code from the row index rather than through a data source.
        s_eliminarDetalle(e.RowIndex)
    End Sub

    ''' <summary>
    ''' Deactivates a detail line together with its link to the report's first OT. If no such link
    ''' exists, it shows gastoNoOT and leaves the line active. In both cases the grid of the line's
    ''' expense is reloaded.
    ''' </summary>
    Private Sub s_eliminarDetalle(ByVal p_int_index As Integer)
        Dim lbl_id As Label
        Dim objDetalleGasto As capadatos.samm_datos.gas_detalleGasto
        Dim dtt_gasto_ot_det, dtt_ot As DataTable
        lbl_id = DirectCast(grd_detalleGasto.Rows.Item(p_int_index).FindControl("lbl_id"), Label)
        objDetalleGasto = New capadatos.samm_datos.gas_detalleGasto(CInt(lbl_id.Text), f_int_usuarioActual)
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New capadatos.samm_datos.ort_reporteTecnico(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        End If
        dtt_ot = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & a_int_idReporte, "", "", f_str_empresaActual)
        ' Only the OT of the first programming row is checked, so a line linked only to another OT
        ' of the report finds no row and is not deactivated.
        dtt_gasto_ot_det = capadatos.samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("id_detalleGasto=" & objDetalleGasto.a_int_id & " and [id_documento.ot]=" & CInt(dtt_ot.Rows(0).Item("id_documento.ot")), "", "id", f_str_empresaActual("gas_detalleGasto"))
        If dtt_gasto_ot_det.Rows.Count > 0 Then
            Dim objGasto_ot_detalle As New capadatos.samm_datos.gas_documento_ot_detalleGasto(CInt(dtt_gasto_ot_det.Rows(0).Item("id")), f_int_usuarioActual)
            objGasto_ot_detalle.a_bol_active = False
            objGasto_ot_detalle.f_strActivar(Nothing)
            objDetalleGasto.a_bol_active = False
            objDetalleGasto.f_strActivar(Nothing)
        Else
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "gastoNoOT")
        End If
        s_cargarDetalleGasto(objDetalleGasto.a_int_id_gasto.ToString)
    End Sub

    ''' <summary>
    ''' Enables the grid, the save button and the catalog search only when
    ''' Reporte.f_bol_puedereportar allows reporting. Approving also needs the PuedeLegalizar
    ''' permission on inc_gastos for the current role. A report id of 0 or less leaves the controls
    ''' as they were.
    ''' </summary>
    Private Sub s_cambiarestadoControlesGastos(ByVal p_int_reporte As Integer)

        If p_int_reporte > 0 Then
            Dim p_bol_puedeReportar As Boolean = Reporte.f_bol_puedereportar(p_int_reporte, f_int_usuarioActual, f_str_empresaActual, False)
            Me.grd_detalleGasto.Enabled = p_bol_puedeReportar
            bti_guardarGasto.Enabled = p_bol_puedeReportar
            bus_otro.a_bol_deshabilitar = Not p_bol_puedeReportar

            Dim seg As New Seguridad
            seg.s_setPermisos(CInt(f_str_rolActual))

            bti_aprobar.Enabled = p_bol_puedeReportar And seg.f_bln_tienePermiso("inc_gastos", "PuedeLegalizar")
        End If

    End Sub

    Protected Sub bti_guardarGasto_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarGasto.Click
        ' Saves the grid edits without rebinding the grid or the buttons.
        s_guardarDetalleGasto()
    End Sub

    Protected Sub bus_subtipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_subtipo.seleccionar
        Dim str_filtro As String = ""

        ' A chosen subtype limits the catalog search to that subtype; with none chosen it shows
        ' every subtype of type 6.
        If bus_subtipo.ValorSeleccionado > 0 Then
            str_filtro = " id_subtipoCatalogo= " & bus_subtipo.ValorSeleccionado
        Else
            str_filtro = " cat_subtipoCatalogo_id_tipocatalogo=" & 6 'otros
        End If

        bus_otro.a_str_filtros = str_filtro
        bus_otro.s_enlazar()
    End Sub

    'Si cambia el gasto, vuelve a cargar el detalle del mismo
    Protected Sub bus_gasto_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_gasto.seleccionar
        ' Only a positive selection reloads the grid; clearing the search leaves the current
        ' detail shown. The report keeps its stored expense until the save button re-points it.
        If bus_gasto.ValorSeleccionado > 0 Then
            grd_detalleGasto.Visible = True
            bti_aprobar.Visible = True
            bti_guardarGasto.Visible = True
            bus_otro.Visible = True
            s_cargarDetalleGasto(bus_gasto.ValorSeleccionado)
        End If

    End Sub
End Class
