Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports obtetor
Imports System.Web

Partial Public Class controles_barraHerramientas
    Inherits System.Web.UI.UserControl

#Region "--- Propiedades y evento: AccionBarra ---"

    'que retornan la propiedad enviada en la creación de botones
    'ej: <SammM:ControlBarraHerramienta  a_str_parametrosLink="btnAdd,doc_documento_detalle.aspx|btnPrintPreview,reportes.aspx?q=1'"
    'Estos dos parámetros son para abrir popups
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            ' Returns the request's profile cast to the default profile class. CType raises an
            ' InvalidCastException if the configured profile object is of an unrelated type.
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Pipe-separated entries, each "command,value" (for example "btnAdd,id=5|genFactura,id=5"),
    ''' kept in ViewState so they survive postbacks. f_str_parametro reads the value after the first
    ''' comma, f_str_comandosEnlazados collects names starting with "gen", and the Android signing
    ''' branch reads the text after the last "=".
    ''' </summary>
    Public Property a_str_parametrosLink() As String
        Get
            Return ViewState("a_str_parametrosLinkBarra")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametrosLinkBarra") = value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated command names to force off. f_bol_mostrarControl checks this list before
    ''' a_str_mostrarBotonBarra, so a name that appears in both lists ends up hidden or disabled.
    ''' </summary>
    Public Property a_str_ocultarBotonBarra() As String
        Get
            Return ViewState("a_str_ocultarBotonBarra")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_ocultarBotonBarra") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated command names to force on. A command in this list is active even while
    ''' m_bol_inhabilitarBotones is True, as long as the row was enabled by permissions and is not
    ''' in the hide list.
    ''' </summary>
    Public Property a_str_mostrarBotonBarra() As String
        Get
            Return ViewState("a_str_mostrarBotonBarra")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_mostrarBotonBarra") = value
        End Set
    End Property
    ''' <summary>
    ''' An unset ViewState entry converts to False. On postbacks this value becomes
    ''' m_bol_inhabilitarBotones, which decides the default state of every button that neither list
    ''' names.
    ''' </summary>
    Public Property a_bln_inhabilitarTodos() As Boolean
        Get
            Return ViewState("a_bln_inhabilitarTodos")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bln_inhabilitarTodos") = value
        End Set
    End Property
    ''' <summary>
    ''' Reads as 0 when never set. A positive id shows the document-state control and enables the
    ''' document-specific tooltips, signing links and PDF export URLs built below.
    ''' </summary>
    Public Property a_int_idDocumento() As Integer
        Get
            Return ViewState("a_int_idDocumento")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDocumento") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the disabled-by-default flag the current buttons were built with. s_enlazarLimpiar
    ''' compares it with a_bln_inhabilitarTodos to decide whether the toolbar must be rebuilt.
    ''' </summary>
    Private Property m_bol_inhabilitarBotones() As Boolean
        Get
            Return ViewState("m_bol_inhabilitarBotones")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_inhabilitarBotones") = value
        End Set
    End Property

    ''' <summary>
    ''' Set to True in Page_Load and kept in ViewState. s_enlazar(False) uses it to choose between
    ''' binding immediately and deferring the bind to Page_Load.
    ''' </summary>
    Private Property m_bol_yaPasoXload() As Boolean
        Get
            Return ViewState("m_bol_yaPasoXload")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_yaPasoXload") = value
        End Set
    End Property

    ''' <summary>
    ''' Raised for every toolbar image or link button whose CommandName is "Boton". Handlers receive
    ''' the original CommandEventArgs. Its CommandArgument is "command|control" for postback buttons
    ''' and just "command" for navigation buttons.
    ''' </summary>
    Public Event AccionBarra As EventHandler

    ''' <summary>
    ''' Child buttons' Command events bubble up to this control. Returning True for "Boton" commands
    ''' stops them from bubbling further to the page, while every other event continues upward
    ''' unchanged.
    ''' </summary>
    Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal e As EventArgs) As Boolean
        Dim handled As Boolean = False
        If TypeOf e Is CommandEventArgs Then
            Dim ce As CommandEventArgs = CType(e, CommandEventArgs)
            Select Case ce.CommandName
                Case "Boton"
                    OnAccionBarra(ce)
                    handled = True
            End Select
        End If
        ' False lets non-command events, and commands with other names, propagate to the parent
        ' container.
        Return handled
    End Function

    ''' <summary>
    ''' Raises AccionBarra with the original event object rather than a new one, so handlers can
    ''' cast e to CommandEventArgs themselves.
    ''' </summary>
    Protected Overridable Sub OnAccionBarra(ByVal e As EventArgs)
        Dim args As CommandEventArgs
        If TypeOf e Is CommandEventArgs Then
            args = CType(e, CommandEventArgs)
        End If
        RaiseEvent AccionBarra(Me, e)
    End Sub

#End Region

    ''' <summary>
    ''' m_bol_yaPasoXload is set before the deferred check, so any s_enlazar(False) call made later
    ''' in this request binds immediately instead of deferring again.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here
        m_bol_yaPasoXload = True
        ' True only when s_enlazar(False) ran earlier in this same request, before Load. The field
        ' is not in ViewState and resets to False on every request.
        If m_bln_enlazarPostback Then
            s_enlazarLimpiar()
        End If
    End Sub

    ''' <summary>
    ''' Builds the toolbar at most once per state. Dynamically added cells are not persisted between
    ''' requests, so the first call in each request finds the row empty and builds it. Later calls
    ''' rebuild only if a_bln_inhabilitarTodos has changed since the last build.
    ''' </summary>
    Public Sub s_enlazarLimpiar()
        ' An empty first row means no button or separator has been created yet during this
        ' request.
        If tblBotones.Rows(0).Controls.Count = 0 Then
            ' On the first GET every button starts in the disabled-by-default state, so only
            ' commands listed in a_str_mostrarBotonBarra come out active.
            If Not IsPostBack Then
                m_bol_inhabilitarBotones = True
            Else
                m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
            End If
            s_cargarBotonesDesdeBD()
            s_cargarEstadosDocumentos()
        Else
            'inicialmente no se ha cambiado, si es de esta manera, se revisa el viewstate
            'de lo contrario no se re-enlaza nada
            If m_bol_inhabilitarBotones <> a_bln_inhabilitarTodos Then
                ' The existing cells are cleared first. Rebuilding on top of them would duplicate
                ' controls with the same "imb_"/"lnk_" IDs.
                tblBotones.Rows(0).Controls.Clear()
                m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
                s_cargarBotonesDesdeBD()
                s_cargarEstadosDocumentos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Per-request flag that carries a deferred bind request from s_enlazar(False) to Page_Load.
    ''' </summary>
    Private m_bln_enlazarPostback As Boolean = False
    ''' <summary>
    ''' With True, the toolbar is always cleared and rebuilt from a_bln_inhabilitarTodos. With
    ''' False, it binds only if needed: immediately when Load has already run, otherwise deferred to
    ''' Page_Load.
    ''' </summary>
    Public Sub s_enlazar(Optional ByVal p_bln_enlazar As Boolean = True)
        If p_bln_enlazar Then
            tblBotones.Rows(0).Controls.Clear()
            m_bol_inhabilitarBotones = a_bln_inhabilitarTodos
            s_cargarBotonesDesdeBD()
            s_cargarEstadosDocumentos()
            ' The explicit rebuild already happened, so any pending deferred bind is cancelled.
            m_bln_enlazarPostback = False
        Else
            'The Page hasn't been loaded yet.
            If m_bol_yaPasoXload Then
                s_enlazarLimpiar()
            Else
                m_bln_enlazarPostback = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a quoted, comma-separated list for a DataView "in (...)" filter. It starts with "''"
    ''' so the list is never empty. Example: "genFactura,id=5|btnAdd,x.aspx" yields
    ''' "'','genFactura'". The "gen" prefix test is case-sensitive.
    ''' </summary>
    Public Function f_str_comandosEnlazados() As String
        Dim xstr_comandos As String = "''"
        If a_str_parametrosLink <> "" Then
            For Each str_parametro As String In a_str_parametrosLink.Split("|")
                Select Case Left(str_parametro, 3)
                    Case "gen"
                        xstr_comandos = xstr_comandos & ",'" & str_parametro.Split(",")(0) & "'"
                End Select
            Next
        End If

        Return xstr_comandos

    End Function

    Private Sub s_cargarBotonesDesdeBD()
        Dim xdtt_funcionalidad As DataTable
        Dim xdtt_permisos As DataTable
        Dim xstr_nombrePagina As String

        ' Takes the last path segment, for example "/forms/doc/doc_documento_detalle.aspx" gives
        ' "doc_documento_detalle.aspx".
        xstr_nombrePagina = Request.Path.Split("/")(Request.Path.Split("/").Length - 1) 'Seleccionar pagina

        'Caso especial para uso de perfil de correo
        If xstr_nombrePagina = "empresa.aspx" Then
            ' empresa.aspx reuses the button configuration stored for gen_empresa.
            xstr_nombrePagina = "gen_empresa.aspx"
        End If

        'id_tipofuncionalidad=3 (comandos)
        xdtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & Split(xstr_nombrePagina, ".aspx", -1, CompareMethod.Text)(0).Replace("'", "''") & "'", "", "", "")
        Dim xint_item As Integer
        ' Without a matching menu row, no buttons or separators are created and the toolbar stays
        ' empty. Otherwise the first row's id selects that menu's child buttons (type 2) and
        ' separators (type 4), sorted by "orden".
        If xdtt_funcionalidad.Rows.Count > 0 Then
            'el menu con opciones particulares para cada pantalla
            xint_item = xdtt_funcionalidad.Rows(0)("id")

            'Botones tipo = 2 (bitacora, nuevo doc etc) y 4 (separadores)
            xdtt_funcionalidad = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("(id_tipofuncionalidad=" & 2 & " or id_tipofuncionalidad=" & 4 & ") and id_funcionalidad=" & xint_item, "orden", "", "")

            'Si es de documento se quitan los "fantasmas" de botones desactivados para que solo muestre los enlazados con el flujo de documento
            If Split(xstr_nombrePagina, ".aspx", -1, CompareMethod.Text)(0).Contains("doc_documento_") Then
                ' On document pages, rows whose command starts with "gen" are kept only if listed
                ' in a_str_parametrosLink. Example: with only "genFactura" linked, a "genRemision"
                ' row is dropped, while "guardar" is kept.
                Dim dv As DataView = New DataView(xdtt_funcionalidad, "nombreComando not like 'gen%' or nombreComando in (" & f_str_comandosEnlazados() & ")", "", DataViewRowState.CurrentRows)
                xdtt_funcionalidad = dv.ToTable()
            End If

            'Garantisar que cuando rol = 1 todos los botones se vean habilitados (desarrollo)
            If CDbl(samm_web.web.f_str_rolActual()) = 1 Then
                ' Role 1 creates every row with enable True and skips the permission lookup.
                ' f_bol_mostrarControl can still hide or disable individual buttons.
                For Each xdtr_itemFuncionalidad As DataRow In xdtt_funcionalidad.Rows

                    'Tipo 2 -B (bitacora)
                    If xdtr_itemFuncionalidad("id_tipofuncionalidad") = samm_logica.enu_tipoFuncionalidad.Boton Then
                        ' This call passes the report code, so buttons in this branch can get the
                        ' report-based signing popup.
                        s_crearUnBoton(xdtr_itemFuncionalidad("funcionalidad"), xdtr_itemFuncionalidad("urlImagen"), _
                                            xdtr_itemFuncionalidad("nombreComando"), xdtr_itemFuncionalidad("url"), _
                                            xdtr_itemFuncionalidad("targetUrl"), xdtr_itemFuncionalidad("nombreControl"), _
                                             xdtr_itemFuncionalidad("urlformulario"), True, xdtr_itemFuncionalidad("funcionalidad_codigo"))

                        'Tipo 4 -S (separador)
                    ElseIf xdtr_itemFuncionalidad("id_tipofuncionalidad") = samm_logica.enu_tipoFuncionalidad.Separador Then
                        s_crearSeparador(xdtr_itemFuncionalidad("funcionalidad"))

                    End If
                Next
            Else
                ' xbol_seCreoSeparador collapses runs of consecutive separators into one.
                ' xbol_seEncontroBoton records whether the current row had a permission.
                Dim xbol_seEncontroBoton As Boolean = False, xbol_seCreoSeparador As Boolean = False
                ' Loads the permission rows for the current role and this menu. Each permission's
                ' id_funcionalidad is matched against a button row's id.
                xdtt_permisos = New samm_logica.Seguridad().f_dtt_permisosBarraHerramientas(samm_web.web.f_str_rolActual(), xint_item)

                'Función
                For Each xdtr_itemFuncionalidad As DataRow In xdtt_funcionalidad.Rows
                    'Tipo 4 -S (separador)
                    If xdtr_itemFuncionalidad("id_tipofuncionalidad") = samm_logica.enu_tipoFuncionalidad.Separador Then
                        If Not xbol_seCreoSeparador Then
                            s_crearSeparador(xdtr_itemFuncionalidad("funcionalidad"))
                        End If
                        ' Stays True until a button row appears, so a second separator in a row
                        ' draws nothing. A separator at the start of the list is still drawn.
                        xbol_seCreoSeparador = True
                    Else
                        xbol_seCreoSeparador = False

                        ' Linear scan: the first permission that matches creates the enabled
                        ' button and stops the search.
                        For Each xdtr_itemPermiso As DataRow In xdtt_permisos.Rows
                            If xdtr_itemFuncionalidad("id") = xdtr_itemPermiso("id_funcionalidad") Then
                                s_crearUnBoton(xdtr_itemFuncionalidad("funcionalidad"), xdtr_itemFuncionalidad("urlImagen"), _
                                                xdtr_itemFuncionalidad("nombreComando"), xdtr_itemFuncionalidad("url"), _
                                                xdtr_itemFuncionalidad("targetUrl"), xdtr_itemFuncionalidad("nombreControl"), _
                                                 xdtr_itemFuncionalidad("urlformulario"), True, xdtr_itemFuncionalidad("funcionalidad_codigo"))
                                xbol_seEncontroBoton = True

                                Exit For
                            End If
                        Next

                        ' Buttons without permission are still created, with enable False.
                        ' Depending on f_bln_ocultarBotones they render disabled or hidden. The
                        ' report code is not passed, so they never get the signing popup.
                        If Not xbol_seEncontroBoton Then
                            s_crearUnBoton(xdtr_itemFuncionalidad("funcionalidad"), xdtr_itemFuncionalidad("urlImagen"), _
                                            xdtr_itemFuncionalidad("nombreComando"), xdtr_itemFuncionalidad("url"), _
                                            xdtr_itemFuncionalidad("targetUrl"), xdtr_itemFuncionalidad("nombreControl"), _
                                            xdtr_itemFuncionalidad("urlformulario"), False)
                        End If

                        ' Reset before the next row so one permitted button cannot mark the
                        ' following ones as permitted.
                        xbol_seEncontroBoton = False

                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one toolbar cell holding a two-row table, with the image on top and the text link
    ''' underneath, then appends the cell to tblBotones in call order. There are three paths: raw
    ''' intent links for "firmar" on Android, postback buttons when no page URL is given, and
    ''' client-side navigation buttons when a URL exists.
    ''' </summary>
    Private Sub s_crearUnBoton(ByVal p_str_texto As String, ByVal p_str_urlImagen As String, ByVal p_str_commando As String, _
                               ByVal p_str_urlPagina As String, ByVal p_str_target As String, ByVal p_str_nombreControl As String, _
                               ByVal p_str_urlFormulario As String, ByVal p_bol_enable As Boolean, Optional ByVal p_str_RDLC As String = "")

        Dim xbol_esFirma As Boolean
        ' When True, disallowed buttons are hidden (Visible=False). Otherwise they stay visible
        ' but are disabled.
        Dim xbol_ocultarBotones As Boolean = samm_web.web.f_bln_ocultarBotones()
        xbol_esFirma = True

        Dim xlnk_hipervinculo As HyperLink
        Dim ximb_botonImagen As ImageButton

        Dim xint_idReporteReporte As Integer

        Dim xbot_boton As LinkButton

        Dim xstr_nombrePagina As String

        Dim xtbl_tablaAux As HtmlTable = New HtmlTable

        ' Stays 0 unless a report code is supplied, and 0 suppresses the report signing popup
        ' further down.
        xint_idReporteReporte = 0

        If Not p_str_RDLC.Equals("") Then
            xint_idReporteReporte = reportes.samm_logica.RFI.f_int_idReporteXRDL(p_str_RDLC, samm_web.web.f_str_empresaActual("rep_reporte"))
        End If

        'parche para mantener posicion horizontal de los botones
        xtbl_tablaAux.CellPadding = 0
        ' Zero padding and spacing keep the image and its link stacked tightly in the cell.
        xtbl_tablaAux.CellSpacing = 0

        'se pregunta por el estilo del vinculo
        xtbl_tablaAux.Attributes("class") = "lnk_barraHerramientas"


        Dim xtbl_columna As HtmlTableCell
        Dim xtbl_columnaImg As HtmlTableCell
        Dim xtbl_columnaLink As HtmlTableCell
        Dim xtrw_fila As HtmlTableRow = New HtmlTableRow
        Dim xtrw_filaLink As HtmlTableRow = New HtmlTableRow
        xtbl_columnaImg = New HtmlTableCell
        xtbl_columnaLink = New HtmlTableCell

        Dim ximb_botonImagenA As System.Web.UI.WebControls.Label

        Dim xstr_htmlconAB As String
        Dim xstr_htmlconA As String
        Dim xstr_reporteId As String

        Dim xdtt_docDocumento, xdtt_RepReporteDesc As DataTable
        Dim xint_idRepReportCat As Integer
        Dim xstr_reporteCat As String

        Dim xdtt_docDocumentoA, xdtt_RepReporteDescA As DataTable
        Dim xint_idRepReportCatA As Integer
        Dim xstr_RepReportCatA As String
        Dim xstr_tooltip As String

        ' Page name without the extension. This split on ".aspx" uses the default binary
        ' comparison, so it is case-sensitive, unlike the lookup in s_cargarBotonesDesdeBD.
        xstr_nombrePagina = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)

        'se obtiene configuracion para mostrar o no los botones
        xbol_esFirma = f_bol_mostrarControl(p_bol_enable, p_str_commando)

        'Adicion de firma para celular
        xtbl_columna = New HtmlTableCell
        'boton para agregar firma en plataformas tipo Android
        If p_str_commando = "firmar" AndAlso ("" & Request.ServerVariables("HTTP_USER_AGENT")).Contains("Android") Then

            ' Android "firmar" requests render plain anchors inside Labels instead of server
            ' buttons. Clicking them opens an app intent and never posts back or raises
            ' AccionBarra. Prefixing the user agent with "" turns a missing header into an empty
            ' string before Contains runs.
            xstr_htmlconA = ""
            xstr_htmlconAB = ""

            ' If the page matches neither the technical-report page nor a document page, this
            ' Label is never added and the cell goes into the toolbar empty.
            ximb_botonImagenA = New Label

            If xstr_nombrePagina.ToLower() = "ort_reporteTecnico".ToLower Then

                If a_str_parametrosLink IsNot Nothing Then

                    ' The record id is the text after the last "=" in a_str_parametrosLink, for
                    ' example "firmar,id=42" gives "42". CInt below requires that text to be
                    ' numeric.
                    xstr_reporteId = a_str_parametrosLink.Split("=")(a_str_parametrosLink.Split("=").Length - 1)

                    ximb_botonImagenA.ID = "imb_" & p_str_commando & "A"
                    ' The intent carries S.par as id|page|site|user, S.reg as the HTML-encoded
                    ' current URL, and S.det as the pipe-separated detail from
                    ' f_str_detalleReporteTecnico. The image variant wraps the signing icon.
                    xstr_htmlconAB = "<a href='intent://signing.example/firmar#Intent;scheme=http;package=com.example.sammfirma;S.par=" & xstr_reporteId & "|" _
                                    & xstr_nombrePagina.ToLower() & "|" & samm_web.web.f_str_sitioWeb() & "|" & samm_web.web.f_int_usuarioActual() _
                                    & ";S.reg=" & HttpUtility.HtmlEncode(HttpContext.Current.Request.Url.AbsoluteUri) _
                                    & ";S.det=" & f_str_detalleReporteTecnico(CInt(xstr_reporteId)) & ";end;' ><img src='" & samm_web.web.f_str_sitioWeb() & "/images/botones/ort_firmar.jpg'></img></a>"
                    ' Same intent payload as the image anchor, with the button text as the link
                    ' body so the lower row matches the other toolbar buttons.
                    xstr_htmlconA = "<a  class='lnk_barraHerramientas' href='intent://signing.example/firmar#Intent;scheme=http;package=com.example.sammfirma;S.par=" & xstr_reporteId & "|" _
                                    & xstr_nombrePagina.ToLower() & "|" & samm_web.web.f_str_sitioWeb() & "|" & samm_web.web.f_int_usuarioActual() _
                                    & ";S.reg=" & HttpUtility.HtmlEncode(HttpContext.Current.Request.Url.AbsoluteUri) _
                                    & ";S.det=" & f_str_detalleReporteTecnico(CInt(xstr_reporteId)) & ";end;' >" & p_str_texto & "</a>"
                    ' A Label writes its Text without encoding, so the anchor markup reaches the
                    ' browser as HTML.
                    ximb_botonImagenA.Text = xstr_htmlconAB
                    ' These Labels use both Enabled and Visible regardless of
                    ' f_bln_ocultarBotones, so a disallowed signing link is always hidden.
                    ximb_botonImagenA.Enabled = p_bol_enable And xbol_esFirma
                    ximb_botonImagenA.Visible = p_bol_enable And xbol_esFirma
                    xtbl_columnaImg.Controls.Add(ximb_botonImagenA)
                    xtrw_fila.Cells.Add(xtbl_columnaImg)
                    xtbl_tablaAux.Rows.Add(xtrw_fila)

                    ximb_botonImagenA = New Label
                    ximb_botonImagenA.CssClass = "lnk_barraHerramientas"
                    ximb_botonImagenA.ID = "lnk_" & p_str_commando & "A"

                    ximb_botonImagenA.Text = xstr_htmlconA
                    ximb_botonImagenA.Enabled = p_bol_enable And xbol_esFirma
                    ximb_botonImagenA.Visible = p_bol_enable And xbol_esFirma
                    xtbl_columnaLink.Controls.Add(ximb_botonImagenA)
                    xtrw_filaLink.Cells.Add(xtbl_columnaLink)
                    xtbl_tablaAux.Rows.Add(xtrw_filaLink)
                    xtbl_columna.Controls.Add(xtbl_tablaAux)

                End If

            ElseIf xstr_nombrePagina.ToLower.Contains("doc_documento") Then

                ' Document pages build the same pair of anchors from a_int_idDocumento and
                ' f_str_detalleDocumento instead of parsing a_str_parametrosLink.
                ximb_botonImagenA.ID = "imb_" & p_str_commando & "A"
                xstr_htmlconAB = "<a href='intent://signing.example/firmar#Intent;scheme=http;package=com.example.sammfirma;S.par=" & a_int_idDocumento & "|" _
                                & xstr_nombrePagina.ToLower() & "|" & samm_web.web.f_str_sitioWeb() & "|" & samm_web.web.f_int_usuarioActual() _
                                & ";S.reg=" & HttpUtility.HtmlEncode(HttpContext.Current.Request.Url.AbsoluteUri) _
                                & ";S.det=" & f_str_detalleDocumento(a_int_idDocumento) & ";end;' ><img src='" & samm_web.web.f_str_sitioWeb() & "/images/botones/ort_firmar.jpg'></img></a>"
                xstr_htmlconA = "<a  class='lnk_barraHerramientas' href='intent://signing.example/firmar#Intent;scheme=http;package=com.example.sammfirma;S.par=" & a_int_idDocumento & "|" _
                                & xstr_nombrePagina.ToLower() & "|" & samm_web.web.f_str_sitioWeb() & "|" & samm_web.web.f_int_usuarioActual() _
                                & ";S.reg=" & HttpUtility.HtmlEncode(HttpContext.Current.Request.Url.AbsoluteUri) _
                                & ";S.det=" & f_str_detalleDocumento(a_int_idDocumento) & ";end;' >" & p_str_texto & "</a>"
                ximb_botonImagenA.Text = xstr_htmlconAB
                ximb_botonImagenA.Enabled = p_bol_enable And xbol_esFirma
                ximb_botonImagenA.Visible = p_bol_enable And xbol_esFirma
                xtbl_columnaImg.Controls.Add(ximb_botonImagenA)
                xtrw_fila.Cells.Add(xtbl_columnaImg)
                xtbl_tablaAux.Rows.Add(xtrw_fila)

                ximb_botonImagenA = New Label
                ximb_botonImagenA.CssClass = "lnk_barraHerramientas"
                ximb_botonImagenA.ID = "lnk_" & p_str_commando & "A"

                ximb_botonImagenA.Text = xstr_htmlconA
                ximb_botonImagenA.Enabled = p_bol_enable And xbol_esFirma
                ximb_botonImagenA.Visible = p_bol_enable And xbol_esFirma
                xtbl_columnaLink.Controls.Add(ximb_botonImagenA)
                xtrw_filaLink.Cells.Add(xtbl_columnaLink)
                xtbl_tablaAux.Rows.Add(xtrw_filaLink)
                xtbl_columna.Controls.Add(xtbl_tablaAux)

            End If

        Else
            ' An empty page URL means a postback button. Clicking the image or the link raises a
            ' Command event that OnBubbleEvent turns into AccionBarra.
            If p_str_urlPagina = "" Then


                '------------PARA MOSTRAR PRIMERO LA IMG (BOTON) Y LUEGO EL HYPERLINK-----------------------------------

                'Creando el control
                ximb_botonImagen = New controles.BotonImagen

                'Configurando el control
                With ximb_botonImagen
                    'Propiedades
                    .CausesValidation = False
                    ' IDs are "imb_" plus the command, so the same command appearing twice on one
                    ' toolbar would produce duplicate control IDs.
                    .ID = "imb_" & p_str_commando

                    'Se agrega el evento del boton que los identifica (commandName) y se le pasa el commando 
                    .CommandName = "Boton"
                    ' CommandArgument is "command|control", for example "guardar|frmDetalle".
                    ' Handlers split on "|" to get both parts.
                    .CommandArgument = p_str_commando & "|" & p_str_nombreControl

                    'se le agrega el tooltip de acuerdo con el texto del boton
                    .ToolTip = p_str_texto
                    ' The "imb" style is applied only while the button is active, so hidden or
                    ' disabled buttons lose that styling.
                    If xbol_ocultarBotones Then
                        .Visible = p_bol_enable And xbol_esFirma

                        If .Visible Then
                            .CssClass = "imb"
                        Else
                            .CssClass = ""
                        End If
                    Else
                        .Enabled = p_bol_enable And xbol_esFirma

                        If .Enabled Then
                            .CssClass = "imb"
                        Else
                            .CssClass = ""
                        End If
                    End If

                    'url de la imagen
                    .ImageUrl = "~/images/botones/" & p_str_urlImagen

                    'para mostrar el reporte RFI poder firmar
                    If p_str_commando = "firmar" And xint_idReporteReporte > 0 Then
                        ' With a report id, signing opens a client-side popup instead. "return
                        ' false" cancels the postback, so AccionBarra is not raised for this
                        ' click.
                        ximb_botonImagen.OnClientClick = "javascript: popup_ventanaNuevo('" & HttpUtility.JavaScriptStringEncode(xstr_nombrePagina) & "','firma',null,null,'&qry=r=" & xint_idReporteReporte & "|id=" & a_int_idDocumento & "|acep=1');return false;"
                    End If
                    'para exportar el reporte pdf, siempre que exista 
                    If p_str_commando = "descargar_pdf" Then
                        ' PDF export looks up the current document and matches its subtype code
                        ' against an active report category.
                        xdtt_docDocumento = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id = '" & a_int_idDocumento & "'", "", "", samm_web.web.f_str_empresaActual())
                        If xdtt_docDocumento.Rows.Count > 0 Then
                            xstr_reporteCat = xdtt_docDocumento.Rows(0).Item("doc_subtipoDocumento_subtipoDocumento_codigo").ToString
                            xdtt_RepReporteDesc = capadatos.samm_datos.rep_reporte_categoria.f_dttrep_reporte_categorias("reporte_categoria ='" & xstr_reporteCat & "' and active = 1", "", "", samm_web.web.f_str_empresaActual())
                            If xdtt_RepReporteDesc.Rows.Count > 0 Then
                                ' A match forces Visible to True, overriding any hiding decided
                                ' above. If no category matches, the button is hidden. If the
                                ' document row is missing, the earlier visibility stays as it was.
                                xint_idRepReportCat = xdtt_RepReporteDesc.Rows(0).Item("id").ToString
                                ximb_botonImagen.Visible = True
                            Else
                                ximb_botonImagen.Visible = False
                            End If
                        End If
                        ' The export URL is set in every case. When no category was found, r is
                        ' sent as 0.
                        ximb_botonImagen.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & xint_idRepReportCat & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idDocumento & "&exportPDF=1','_blank')"
                    End If
                    'agregamos el botonImagen a la tabla
                    xtbl_columnaImg.Controls.Add(ximb_botonImagen)

                    'se agrega a la fila
                    xtrw_fila.Cells.Add(xtbl_columnaImg)

                    'se agrega la fila a la tabla auxiliar
                    xtbl_tablaAux.Rows.Add(xtrw_fila)
                End With

                'se crea el control hipervinculo
                xbot_boton = New LinkButton

                'se configura el hiperlink
                With xbot_boton
                    ' The LinkButton repeats the image button's command, so clicking either raises
                    ' the same AccionBarra.
                    .CssClass = "lnk_barraHerramientas"
                    .CausesValidation = False

                    .ID = "lnk_" & p_str_commando
                    .CommandName = "Boton"
                    .CommandArgument = p_str_commando & "|" & p_str_nombreControl
                    .Text = p_str_texto
                    ' Only one of Visible or Enabled is set here, which mirrors the image button's
                    ' hide-versus-disable rule.
                    If xbol_ocultarBotones Then
                        .Visible = p_bol_enable And xbol_esFirma
                    Else
                        .Enabled = p_bol_enable And xbol_esFirma
                    End If
                    'para mostrar el reporte RFI poder firmar
                    If p_str_commando = "firmar" And xint_idReporteReporte > 0 Then
                        .OnClientClick = "javascript: popup_ventanaNuevo('" & HttpUtility.JavaScriptStringEncode(xstr_nombrePagina) & "','firma',null,null,'&qry=r=" & xint_idReporteReporte & "|id=" & a_int_idDocumento & "|acep=1');return false;"
                    End If
                    'para exportar el reporte pdf, siempre que exista 
                    If p_str_commando = "descargar_pdf" Then
                        ' This repeats the category lookup so the text link's visibility and
                        ' export URL follow the same rule as the image.
                        xdtt_docDocumentoA = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("id = '" & a_int_idDocumento & "'", "", "", samm_web.web.f_str_empresaActual())
                        If xdtt_docDocumentoA.Rows.Count > 0 Then
                            xstr_RepReportCatA = xdtt_docDocumentoA.Rows(0).Item("doc_subtipoDocumento_subtipoDocumento_codigo").ToString
                            xdtt_RepReporteDescA = capadatos.samm_datos.rep_reporte_categoria.f_dttrep_reporte_categorias("reporte_categoria ='" & xstr_RepReportCatA & "' and active = 1", "", "", samm_web.web.f_str_empresaActual())
                            If xdtt_RepReporteDescA.Rows.Count > 0 Then
                                xint_idRepReportCatA = xdtt_RepReporteDescA.Rows(0).Item("id").ToString
                                xbot_boton.Visible = True
                            Else
                                xbot_boton.Visible = False
                            End If
                        End If
                        xbot_boton.OnClientClick = "javascript:window.open('../../forms/rep/exportarReporte.aspx?r=" & xint_idRepReportCatA & "&acep=1&t=doc_documento_salida&key=rfi&id=" & a_int_idDocumento & "&exportPDF=1','_blank')"
                    End If

                    'se agrega a la columna
                    xtbl_columnaLink.Controls.Add(xbot_boton)

                    'se agrega a la fila
                    xtrw_filaLink.Cells.Add(xtbl_columnaLink)

                    'se agrega la fila a la tabla
                    xtbl_tablaAux.Rows.Add(xtrw_filaLink)

                    'se agrega xtbl_tablaAux a la columna
                    xtbl_columna.Controls.Add(xtbl_tablaAux)
                End With


            Else


                ' For "gen" commands on a document, the tooltip lists the allowed destination
                ' document types. Otherwise it falls back to the button text.
                xstr_tooltip = f_str_tiposDocumentosPermitidos(p_str_commando, p_str_texto)

                'Creando el control
                ximb_botonImagen = New controles.BotonImagen

                'Configurando el control
                With ximb_botonImagen
                    'Propiedades
                    .CausesValidation = False
                    .ID = "imb_" & p_str_commando

                    'se agrega el evento del boton que los identifica (commandName) y se le pasa el commando 
                    .CommandName = "Boton"
                    ' Unlike postback buttons, this CommandArgument carries only the command name.
                    ' Every OnClientClick below ends in "return false", so no postback happens in
                    ' practice.
                    .CommandArgument = p_str_commando

                    'se le agrega tooltip de acuerdo con la urlformulario o los documentos permitidos si fué necesario
                    .ToolTip = xstr_tooltip

                    If xbol_ocultarBotones Then
                        .Visible = p_bol_enable And xbol_esFirma

                        If .Visible Then
                            .CssClass = "imb"
                        Else
                            .CssClass = ""
                        End If
                    Else
                        .Enabled = p_bol_enable And xbol_esFirma

                        If .Enabled Then
                            .CssClass = "imb"
                        Else
                            .CssClass = ""
                        End If
                    End If

                    'url de la imagen
                    .ImageUrl = "~/images/botones/" & p_str_urlImagen


                    'agregando parametros
                    If p_str_urlFormulario = "" Then

                        ' With no popup form, the target depends on the command.
                        ' "atributosDocumento" opens a fixed 400x600 scrollable window with
                        ' "?value" appended.
                        If p_str_commando = "atributosDocumento" Then
                            .OnClientClick = "javascript:window.open('" & p_str_urlPagina & f_str_parametro(p_str_commando, False) _
                                            & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=400px,height=600px');return false;"
                        ElseIf p_str_nombreControl = "externo" Then
                            ' "externo" URLs open in a window named "_new", with the token and
                            ' session id from f_str_parametrosAuth added.
                            .OnClientClick = "javascript:window.open('" & p_str_urlPagina & f_str_parametrosAuth() & "','_new');return false;"
                        Else
                            ' Any other URL navigates the current window, two levels up from the
                            ' page, with the "?value" from a_str_parametrosLink appended.
                            .OnClientClick = "document.location.href='../.." & p_str_urlPagina & f_str_parametro(p_str_commando, False) & "';return false;"
                        End If
                    Else
                        ' Popup forms get the parameter without "?" and prefixed by "&", for
                        ' example "&id=5", because f_str_parametro is called with popup True.
                        .OnClientClick = "popup_ventanaNuevo('" & p_str_urlFormulario & "','' ,'' ,'' ,'&" & f_str_parametro(p_str_commando, True) & "');return false;"
                    End If


                    'agregamos el botonImagen a la tabla
                    xtbl_columnaImg.Controls.Add(ximb_botonImagen)

                    'se agrega a la fila de la tabla
                    xtrw_fila.Cells.Add(xtbl_columnaImg)

                    'se agrega la fila a la tabla
                    xtbl_tablaAux.Rows.Add(xtrw_fila)
                End With

                'se crea el control hipervinculo
                xlnk_hipervinculo = New HyperLink

                'se configura el hiperlink
                With xlnk_hipervinculo
                    ' The HyperLink mirrors the image's target so that the text link goes to the
                    ' same place.
                    .ID = "lnk_" & p_str_commando
                    .ToolTip = xstr_tooltip
                    'se le agrega un estilo al hipervinculo
                    .CssClass = "lnk_barraHerramientas"

                    If p_str_commando = "archivos" Then
                        ' The "archivos" link shows the attachment count from the database or the
                        ' folder, for example "Archivos (3)".
                        .Text = p_str_texto & " (" & f_str_contarArchivos(p_str_commando) & ")"
                    Else
                        .Text = p_str_texto
                    End If

                    If p_str_urlFormulario = "" Then

                        If p_str_commando = "atributosDocumento" Then
                            .NavigateUrl = "javascript:window.open('" & p_str_urlPagina & f_str_parametro(p_str_commando, False) _
                                            & "','','scrollbars=1,status=0,toolbar=0,resizable=1,menubar=0,width=400px,height=600px');"
                        ElseIf p_str_nombreControl = "externo" Then
                            .NavigateUrl = p_str_urlPagina & f_str_parametrosAuth()
                        Else
                            ' The link uses the absolute site URL, while the image's script uses a
                            ' relative "../.." path.
                            .NavigateUrl = samm_web.web.f_str_sitioWeb() & p_str_urlPagina & f_str_parametro(p_str_commando, False)
                        End If
                    Else
                        ' A "javascript:" URL makes a click on the link run the popup call instead
                        ' of navigating.
                        .NavigateUrl = "javascript:popup_ventanaNuevo('" & p_str_urlFormulario & "','' ,'' ,'' ,'&" & f_str_parametro(p_str_commando, True) & "');"
                    End If

                    'agrega el target
                    .Target = p_str_target
                    ' Target affects only the non-script URLs. Visibility or enabling again
                    ' follows f_bln_ocultarBotones.
                    If xbol_ocultarBotones Then
                        .Visible = p_bol_enable And xbol_esFirma
                    Else
                        .Enabled = p_bol_enable And xbol_esFirma
                    End If

                    'agregamos el hipervinculo a la tabla
                    xtbl_columnaLink.Controls.Add(xlnk_hipervinculo)

                    'se agrega a la fila
                    xtrw_filaLink.Cells.Add(xtbl_columnaLink)

                    'se agrega la fila a la tabla
                    xtbl_tablaAux.Rows.Add(xtrw_filaLink)

                    'se agrega la tabla auxiliar a la columna
                    xtbl_columna.Controls.Add(xtbl_tablaAux)

                End With


            End If

        End If



        'mostrando el control
        tblBotones.Rows(0).Controls.Add(xtbl_columna)

    End Sub

    ''' <summary>
    ''' Builds "?t=&lt;API token&gt;&amp;p=&lt;session id&gt;", which is appended to external URLs.
    ''' </summary>
    Private Function f_str_parametrosAuth() As String
        Dim xstr_retorno As String

        'se crea la cadena de consulta con el token para el servicio web
        xstr_retorno = "?" & "t=" & samm_web.web.f_str_tokenAPI() & "&" & "p=" & System.Web.HttpContext.Current.Session.SessionID

        Return xstr_retorno
    End Function

    ''' <summary>
    ''' Draws a vertical separator image in its own cell, wrapped in a one-cell table with the same
    ''' style as the buttons so it lines up with them.
    ''' </summary>
    Private Sub s_crearSeparador(ByVal p_str_funcionalidad As String)
        Dim ximg_separador As Image
        'para el borde rallado, parche para mantener posicion horizontal de los botones
        Dim xtbl_tabla As HtmlTable = New HtmlTable
        Dim xtdc_separador As HtmlTableCell = New HtmlTableCell

        'parche para mantener posicion horizontal de los botones
        xtbl_tabla.CellPadding = 0
        xtbl_tabla.CellSpacing = 0
        'se pregunta por el estilo del vinculo
        xtbl_tabla.Attributes("class") = "lnk_barraHerramientas"

        '--------------------------para mostrar la img para el separador vertical---------------------------------
        Dim xtdc_columna As HtmlTableCell
        Dim xtrw_fila As HtmlTableRow = New HtmlTableRow

        xtdc_columna = New HtmlTableCell

        'creando el control imagen
        ximg_separador = New Image

        'configurando las propiedades del separador (imagen)
        With ximg_separador
            ' The ID is derived from the row's funcionalidad text, so two separators with the same
            ' text would share an ID.
            .ID = "img_" & p_str_funcionalidad
            .ImageUrl = "~/images/iconos/separadorV.jpg"
        End With

        'configurando las propiedades de la columna
        xtdc_columna.RowSpan = 2

        'agregando el separador a la columna
        xtdc_columna.Controls.Add(ximg_separador)

        'agregando la columna a la fila
        xtrw_fila.Cells.Add(xtdc_columna)

        'Agregando la fila a la tabla temporal
        xtbl_tabla.Rows.Add(xtrw_fila)


        'agregando el separador a la tabla 
        xtdc_separador.Controls.Add(xtbl_tabla)

        'Se agrega la Columna Separador a la tabla de Botones
        tblBotones.Rows(0).Controls.Add(xtdc_separador)

    End Sub

    'Parche: Funcion para determinar si agrego opcion popup a la url
    Private Function f_str_parametro(ByVal p_str_nombreComando As String, ByVal p_bol_popup As Boolean) As String

        ' Returns the value configured for a command in a_str_parametrosLink, or "" when none
        ' exists. Example: for "btnPrint,r=5&id=7", the result is "r=5&id=7" when popup is True
        ' and "?r=5&id=7" when it is False.
        If a_str_parametrosLink <> "" Then
            For Each xstr_texto As String In a_str_parametrosLink.Split("|")
                ' Empty entries, such as the one after a trailing "|", are skipped.
                If xstr_texto = "" Then
                    Continue For
                End If
                ' Only the first entry with a matching name is used. Each matching entry must
                ' contain a comma, and only the text up to a second comma is returned.
                If xstr_texto.Split(",")(0) = p_str_nombreComando Then


                    If p_bol_popup Then
                        Return xstr_texto.Split(",")(1)
                    Else
                        Return "?" & xstr_texto.Split(",")(1)
                    End If

                End If
            Next
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Decides whether an enabled button is active, in this precedence: not enabled gives False, a
    ''' name in the hide list gives False, a name in the show list gives True, and anything else
    ''' follows the inverse of m_bol_inhabilitarBotones. Example: on the first GET (inhabilitar
    ''' True), with show list "guardar", only "guardar" is active.
    ''' </summary>
    Private Function f_bol_mostrarControl(ByVal p_bol_enable As Boolean, ByVal p_str_nombreComando As String) As Boolean

        If p_bol_enable Then

            'primero miramos la colección de no mostrar 
            If a_str_ocultarBotonBarra <> "" Then
                ' Matching is exact and case-sensitive. Spaces after commas in the list prevent a
                ' match.
                For Each xstr_nombre As String In a_str_ocultarBotonBarra.Split(",")

                    If xstr_nombre = p_str_nombreComando Then
                        Return False
                    End If
                Next
            End If

            'y luego miramos la colección de mostrar solo los items en el proxy de la lista
            If a_str_mostrarBotonBarra <> "" Then
                For Each xstr_nombre As String In a_str_mostrarBotonBarra.Split(",")

                    If xstr_nombre = p_str_nombreComando Then
                        Return True
                    End If
                Next
            End If

            'saltamos de las colecciones hasta acá cuando a_str_mostrarBotonBarra es distinto de vacio
            If m_bol_inhabilitarBotones Then
                ' Reached when neither list names the command, so the default state for the whole
                ' toolbar applies.
                Return False
            Else
                Return True
            End If

        Else
            'ultimo evaluamos el enable del formContainer
            Return False
        End If

    End Function

    Private Sub s_cargarEstadosDocumentos()
        ' The document-state control is shown and bound only for a positive document id, and is
        ' hidden otherwise.
        If a_int_idDocumento > 0 Then
            doc_estado.Visible = True
            doc_estado.a_int_idDocumento = a_int_idDocumento
            doc_estado.s_enlazarEstados()
        Else
            doc_estado.Visible = False
        End If
    End Sub

    'Retorna la cantidad de archivos que existe en la <SammM:BarraHerrmaientas
    Public Function f_str_contarArchivosCarpeta(ByVal str_commando As String) As Integer
        ' Counts the files in "archivos/<page>/<key>", where key is the text after the last "=" in
        ' the command's parameter. Example: page doc_documento_detalle.aspx with "?id=15" maps to
        ' "../../archivos/doc_documento_detalle/15". A missing folder gives 0.
        Dim xint_id As Integer = 0
        Dim xstr_nombrePagina, xstr_param As String

        xstr_nombrePagina = Request.Path.Split("/")(Request.Path.Split("/").Length - 1) 'Seleccionar pagina
        xstr_param = f_str_parametro(str_commando, False)

        ' MapPath resolves "../../" relative to the current request's path, so the result depends
        ' on how deep the page sits.
        If IO.Directory.Exists(Server.MapPath("../../archivos/" & xstr_nombrePagina.Split(".")(0) & "/" & xstr_param.Split("=")(xstr_param.Split("=").Length - 1))) Then
            xint_id = IO.Directory.GetFiles(Server.MapPath("../../archivos/" & xstr_nombrePagina.Split(".")(0) & "/" & xstr_param.Split("=")(xstr_param.Split("=").Length - 1))).Length
        End If

        Return xint_id
    End Function

    Public Function f_str_contarArchivosBD(ByVal str_commando As String) As Integer
        Dim xdtt_archivos As DataTable
        Dim xint_id As Integer = 0
        Dim xstr_nombrePagina, xstr_param As String

        ' The same key rule as the folder count (text after the last "="), used as idObjeto
        ' together with the page name as tabla.
        xstr_param = f_str_parametro(str_commando, False)
        xstr_nombrePagina = Request.Path.Split("/")(Request.Path.Split("/").Length - 1)
        xdtt_archivos = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("tabla='" & xstr_nombrePagina.Split(".")(0).Replace("'", "''") & "' AND idObjeto= '" & xstr_param.Split("=")(xstr_param.Split("=").Length - 1).Replace("'", "''") & "'", "1", "count(id)", "01")
        ' The query returns a single row whose first column holds the count.
        xint_id = xdtt_archivos.Rows(0)(0)
        Return xint_id

    End Function

    Public Function f_str_determinarUbicacionArchivos() As String
        Dim xdtt_archivos As DataTable
        Dim xstr_archivoEnBD As String = ""

        ' Reads the general "archivosEnBD" setting. At least one matching row must exist, because
        ' Rows(0) is read without a check.
        xdtt_archivos = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'general' AND config='archivosEnBD'", "eid", "id, config,valor", "01")
        xstr_archivoEnBD = xdtt_archivos.Rows(0)("valor")

        Return xstr_archivoEnBD

    End Function

    ''' <summary>
    ''' Counts attachments from the database when the setting is "1", and from the folder for any
    ''' other value.
    ''' </summary>
    Public Function f_str_contarArchivos(ByVal str_commando As String) As Integer
        Dim xint_id As Integer = 0

        'Verificar donde se encuentran las imagenes (en memoria=0/o BD=1)
        If f_str_determinarUbicacionArchivos() = "1" Then
            xint_id = f_str_contarArchivosBD(str_commando)
        Else
            'Carpeta='0'
            xint_id = f_str_contarArchivosCarpeta(str_commando)
        End If

        Return xint_id

    End Function

    Private Function f_str_tiposDocumentosPermitidos(ByVal p_str_commando As String, ByVal p_str_texto As String) As String
        'Solo para comandos "gen%" y si hay almenos un tipo de documento configurado
        Dim xstr_documentos As String = ""
        Dim xdoc_doc As capadatos.samm_datos.doc_documento
        Dim xdtt_tipos As DataTable

        ' Only "gen" commands with a positive document id are looked up. Both conditions are
        ' always evaluated, because And does not short-circuit.
        If p_str_commando.StartsWith("gen") And a_int_idDocumento > 0 Then
            xdoc_doc = New capadatos.samm_datos.doc_documento(a_int_idDocumento, 0)

            ' Selects the document flows for this command that start from the document's current
            ' subtype and state, returning each destination's prefix and subtype.
            xdtt_tipos = capadatos.samm_datos.doc_flujoDocumento.f_dttdoc_flujoDocumentos("flujoDocumento_codigo='" & p_str_commando & "' AND id_subtipoDocumento_origen=" & xdoc_doc.a_int_id_subtipoDocumento & " AND id_estadotipoDocumento_origen=" & xdoc_doc.a_int_id_estadoTipoDocumento, "", "id,doc_subtipoDocumento_destino_prefijo as prefijo,doc_subtipoDocumento_destino_subtipoDocumento as subtipo", samm_web.web.f_str_empresaActual("doc_flujodocumento"))
            For Each xdtr_fila As DataRow In xdtt_tipos.Rows
                ' Builds one "prefix: subtype" line per flow, joined by line breaks.
                If xstr_documentos = "" Then
                    xstr_documentos &= xdtr_fila("prefijo") & ": " & xdtr_fila("subtipo")
                Else
                    xstr_documentos &= vbNewLine & xdtr_fila("prefijo") & ": " & xdtr_fila("subtipo")
                End If
            Next
        End If

        ' If no flow matched, the button text is returned so the tooltip is never empty.
        If xstr_documentos = "" Then
            Return p_str_texto
        Else
            Return xstr_documentos
        End If
    End Function

    ''' <summary>
    ''' Builds "documents|first trabajos|earliest start|total duration" from the report's active
    ''' schedule rows, sorted by start time, then cleans the result with f_str_limpiarUrl so it can
    ''' go into the intent URL.
    ''' </summary>
    Private Function f_str_detalleReporteTecnico(ByVal p_int_id As Integer) As String
        Dim xdtt_reporte As DataTable
        Dim xstr_retorno As String = ""

        xdtt_reporte = capadatos.samm_datos.ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_id, "desde_fh asc ", "ort_reportetecnico_trabajos as trabajos,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(50)) as documento , desde_fh as inicio,  duracion", "")

        xstr_retorno = samm_logica.Miscelanea.f_str_campoToComas(xdtt_reporte, "documento", ",")
        ' Only the first row's trabajos text is used. With no rows the field is left empty, but
        ' its "|" is kept so the positions stay fixed.
        If xdtt_reporte.Rows.Count > 0 Then
            xstr_retorno &= "|" & xdtt_reporte.Rows(0)("trabajos")
        Else
            xstr_retorno &= "|"
        End If
        xstr_retorno &= "|" & xdtt_reporte.Compute("min(inicio)", "1=1")
        xstr_retorno &= "|" & xdtt_reporte.Compute("sum(duracion)", "1=1")

        Return samm_web.web.f_str_limpiarUrl(xstr_retorno)

    End Function

    ''' <summary>
    ''' Builds "prefix-number|documento|fecha|fechaCierre" for a document and cleans it with
    ''' f_str_limpiarUrl before it goes into the intent URL.
    ''' </summary>
    Private Function f_str_detalleDocumento(ByVal p_int_id As Integer) As String
        Dim xdoc_documento As capadatos.samm_datos.doc_documento
        Dim xstr_retorno As String = ""

        xdoc_documento = New capadatos.samm_datos.doc_documento(p_int_id, -1)

        xstr_retorno = xdoc_documento.a_str_prefijo & "-" & xdoc_documento.a_int_documento_numero
        xstr_retorno = xstr_retorno & "|" & xdoc_documento.a_str_documento
        xstr_retorno = xstr_retorno & "|" & xdoc_documento.a_dat_fecha_fh
        xstr_retorno = xstr_retorno & "|" & xdoc_documento.a_dat_fechaCierre_ff

        Return samm_web.web.f_str_limpiarUrl(xstr_retorno)

    End Function
End Class
