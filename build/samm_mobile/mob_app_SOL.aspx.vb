' Shows the mobile detail page for one service request (solicitud) chosen by the "id" query value.
' On first load, s_inicializarControles fills captions from the mobile resource file, and then
' s_cargarInfoSOL fills the request data. s_cargarInfoSOL also lists the documents created from
' the request as links built by f_str_urlLink. It decides whether a new OT may be created from the
' request and sets up the PDF print link. Postbacks reload nothing, so the labels keep their
' values through view state.
Imports System.Data
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports System.Web.Security
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class mob_app_SOL
    Inherits FormularioMobile

#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '_______________________________________________________________
        'Proposito:    Cargar los datos de la pagina al iniciar
        '
        'Recibe:        -
        '_______________________________________________________________

        If Not IsPostBack Then
            ' Captions are set on every first load, including when no request id is given.
            s_inicializarControles()

            If Not Request.QueryString("id") = "" Then
                ' VB converts the query string to Boolean here, so an id of "0" is False and
                ' leaves the detail row hidden and unloaded.
                If Request.QueryString("id") Then
                    tr_infoSOL.Visible = True
                    s_cargarInfoSOL(Request.QueryString("id"))
                End If
            Else
                ' With no id there is no request to print or derive an OT from, so both links are
                ' hidden.
                hyp_imprimir.Visible = False
                hyp_nuevaOT.Visible = False
            End If
        End If
    End Sub
#End Region

#Region "Procedimientos"
    ''' <summary>
    ''' Fills every caption and button text from the "res_etiquetas_mobile" resource file and keeps
    ''' the create button hidden.
    ''' </summary>
    Private Sub s_inicializarControles()
        '_______________________________________________________________
        'Proposito: inicializa los controles de la pagina
        '
        'Recibe: -
        '_______________________________________________________________
        btnCrear.Visible = False

        'Inicializar textos
        HyperLink1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        HyperLink2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hyp_imprimir.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_imprimir")
        hyp_nuevaOT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_crearOT")

        btnCrear.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "btn_crear")

        ' Field captions get a trailing colon appended in code, so the resource entries hold the
        ' bare word.
        lbl_documento.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento") + ":"
        lbl_clientePalabra.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") + ":"
        lbl_sucursalP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_sucursal_sucursal") + ":"
        lbl_equipoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo") + ":"
        lbl_direccionP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_direccionubicacion") + ":"
        lbl_zonaP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_id_zona") + ":"
        lbl_telefonoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_telefono") + ":"
        lbl_contactoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_contacto") + ":"
        lbl_motivoServicioP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_motivoservicio") + ":"
        lbl_estadoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_estadotipodocumento") + ":"
        lbl_prioridadP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_prioridaddocumento") + ":"
        lbl_depto.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_ot_id_departamentosolicitud") + ":"

        lbl_h.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "docsHijos")
    End Sub
    ''' <summary>
    ''' Loads the request for the current user and then the client, branch, equipment, catalog and
    ''' lookup records that its ids point to. Values from the database are HTML-encoded before they
    ''' are shown in the labels.
    ''' </summary>
    Private Sub s_cargarInfoSOL(ByVal p_int_idSOL As Integer)
        '_______________________________________________________________
        'Proposito: carga los datos de una solicitud en el detalle de solicitud
        '
        'Recibe:        •p_int_idSOL: Id de la solicitud a cargar
        '_______________________________________________________________

        'carga el objeto solicitud
        Dim ob_sol As New doc_documento_solicitud(p_int_idSOL, web.f_int_usuarioActual())

        'Obtienen los datos de la solicitud*
        Dim ob_cliente As New ter_tercero(ob_sol.a_int_id_tercero_cliente, -1)
        Dim ob_sucursal As New ter_sucursal(ob_sol.a_int_id_sucursal, -1)
        Dim ob_equipo As New equ_equipo(ob_sol.a_int_id_equipo, -1)
        ' The catalog comes from the equipment's catalog id, not from the request, so it needs the
        ' equipment loaded on the line above.
        Dim ob_catalogo As New cat_catalogo_equipo(ob_equipo.a_int_id_catalogo_equipo, -1)

        lbl_sol.Text = Server.HtmlEncode(ob_sol.a_str_prefijo & " - " & ob_sol.a_int_documento_numero)
        lbl_cliente.Text = Server.HtmlEncode(ob_cliente.a_str_tercero)
        lbl_sucursal.Text = Server.HtmlEncode(ob_sucursal.a_str_sucursal)
        lbl_equipo.Text = Server.HtmlEncode(ob_equipo.a_str_equipo)

        img_contrato.Visible = Equipo.f_bln_enContrato(ob_equipo, Nothing)

        ' Whether the distributor warranty applies depends on the expiry date, whether the catalog
        ' tracks an hour meter, the current meter reading, the warranty hours and the cancelled
        ' flag.
        img_garantia.Visible = Equipo.f_bln_enGarantiaDistribuidor( _
                            ob_equipo.a_dat_vencimientoGarantiaDistribuidor_ff, _
                            ob_catalogo.a_bol_manejaHorometro, _
                            ob_equipo.a_dbl_horometroActual, _
                            ob_catalogo.a_int_garantiaHoras, _
                            ob_equipo.a_str_garantiaCancelada)

        lbl_direccion.Text = Server.HtmlEncode(ob_sol.a_str_direccion)
        lbl_zona.Text = Server.HtmlEncode(New gen_zona(ob_sol.a_int_id_zona, -1).a_str_zona)
        lbl_telefono.Text = Server.HtmlEncode(ob_sol.a_str_telefono)
        lbl_contacto.Text = Server.HtmlEncode(ob_sol.a_str_solicitante)
        lbl_motivoServicio.Text = Server.HtmlEncode(ob_sol.a_str_motivoServicio)
        lbl_estado.Text = Server.HtmlEncode(New doc_estadoTipoDocumento(ob_sol.a_int_id_estadoTipoDocumento, -1).a_str_estadoTipoDocumento)
        lbl_prioridad.Text = Server.HtmlEncode(New doc_prioridadDocumento(ob_sol.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento)
        lbl_atencion.Text = Server.HtmlEncode(New ort_departamentoSolicitud(ob_sol.a_int_id_departamentoSolicitud, -1).a_str_departamentoSolicitud)

        'Obtener las OT's creadas a partir de la sol
        Dim dt_docs As DataTable = doc_documento.f_dttdoc_documentos("id_documento=" &
                                p_int_idSOL, "", "id,prefijo,documento_numero", web.f_str_empresaActual("doc_documento"))

        ' Child documents are those whose id_documento equals this request's id. Only id, prefix
        ' and number are read.
        Dim str_salida As String = ""

        ' Each row produces one anchor. f_str_urlLink runs twice per row, and each call loads the
        ' document to find its type. An empty table leaves the label empty.
        For Each dr As DataRow In dt_docs.Rows
            Dim str_doc As String = dr.Item("id")
            str_salida = str_salida & "<a pathname=""" & f_str_urlLink(str_doc) & """ href=""" & f_str_urlLink(str_doc) & """ target=""_self"">[" & Server.HtmlEncode(dr.Item("prefijo").ToString) & "-" & Server.HtmlEncode(dr.Item("documento_numero").ToString) & "]</a> <br />"
        Next
        ' The label receives raw markup. Only the prefix and number inside each link text are
        ' encoded.
        lbl_hijos.Text = str_salida

        '*****************************************************

        'Verificar si se puede crear una OT a partir de la sol
        Dim ob_seguridad As New Seguridad()
        ' Permissions must be loaded for the current role before f_bln_tienePermiso is asked
        ' below.
        ob_seguridad.s_setPermisos(web.f_str_rolActual())

        Dim bln_crearOT As Boolean = False
        Dim dt_estados As DataTable = Documento.f_dtt_estadosDestinoEnFlujoDocumento(ob_sol.a_int_id_subtipoDocumento, ob_sol.a_int_id_estadoTipoDocumento, tpdoc.ot, web.f_str_empresaActual("doc_flujoDocumento"))
        ' An OT can be created only if the document flow has at least one destination state of
        ' type OT from the request's subtype and current state. The user must also hold the
        ' "crear" permission on "doc_documento_ot". For example, 2 destination rows without the
        ' permission still hide the link.
        bln_crearOT = dt_estados.Rows.Count > 0
        bln_crearOT = bln_crearOT And ob_seguridad.f_bln_tienePermiso("doc_documento_ot", "crear")

        hyp_nuevaOT.Visible = bln_crearOT
        ' The OT page receives the request id as "sol" so that it can build the new order from it.
        hyp_nuevaOT.NavigateUrl = "OT.aspx?sol=" & ob_sol.a_int_id
        hyp_imprimir.Visible = True
        ' The report format comes from the general parameter "formatoOT" in the "mobile" section
        ' for the current company, the same one the OT page prints with.
        hyp_imprimir.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=" & Aplicacion.f_str_parametroGeneral("formatoOT", "mobile", web.f_str_empresaActual("gen_config")) & "&acep=1&t=doc_documento_solicitud&key=rfi&id=" & ob_sol.a_int_id & "&exportPDF=1"
    End Sub

    ''' <summary>
    ''' Builds the mobile URL for any document id, despite the parameter name, by loading the
    ''' document and choosing a page from its type. For example, an OT with id 57 gives site +
    ''' "/mob/srv/ot.aspx?id=57".
    ''' </summary>
    Public Function f_str_urlLink(ByVal p_int_idSOL As Integer) As String
        '_______________________________________________________________
        'Proposito: devuelve el url del link del documento de ordenes
        'para direccionar a la pagina mobile adecuada
        'Recibe: -
        '_______________________________________________________________

        Dim str_pag As String = ""
        Dim ob_sol As New doc_documento(p_int_idSOL, 0)
        Select Case ob_sol.a_int_id_tipodocumento
            Case tpdoc.ot
                str_pag = "srv/ot"
            Case tpdoc.rq
                str_pag = "inv/rq_confirm"
            Case tpdoc.sol
                str_pag = "srv/sol"
        End Select

        ' For a type outside OT, RQ and SOL, str_pag stays empty and the path becomes
        ' "/mob/.aspx?id=…".
        Return web.f_str_sitioWeb & "/mob/" & str_pag & ".aspx?id=" & p_int_idSOL
    End Function

#End Region


End Class
