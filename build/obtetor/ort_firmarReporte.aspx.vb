Imports controles
Imports controles.enu_comparacion
Imports capadatos
Imports capadatos.samm_datos
Imports Microsoft.Reporting.WebForms
Imports reportes
Imports reportes.samm_logica
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports filtroEtiqueta


Partial Class controles_ort_ort_firmarReporte
    Inherits Componente

#Region " Variables "

    ''' <summary>
    ''' List of rep_campoReporte entries built by s_crearVectorFiltro from the query string. It is
    ''' later read by s_establecerFiltro, f_bol_quitarID, s_crearReporteFormato and f_dtt_grafico.
    ''' s_crearReporteFormato and s_establecerFiltro change it in place.
    ''' </summary>
    Private m_filtro As ArrayList
    ''' <summary>
    ''' Data tables in the order they were bound to the report, so entry i is the source named
    ''' "origen" &amp; (i + 1). SubReportProcess hands the same list to every subreport, and
    ''' Page_Unload scans it for image URLs.
    ''' </summary>
    Private m_dttV_datos As ArrayList
    ''' <summary>
    ''' Makes SubReportProcess convert the sub-data sources only once per page instance, even though
    ''' the viewer raises SubreportProcessing for every subreport instance it renders.
    ''' </summary>
    Private m_bol_ejecutoSubReporte As Boolean = False
#End Region

#Region " Eventos Pagina "

    ''' <summary>
    ''' Runs report expressions in the current AppDomain with this assembly's evidence, and
    ''' registers the listed assemblies as trusted code modules so the .rdlc expressions can call
    ''' into them. External images are enabled because image columns carry URLs. Hyperlinks stay off
    ''' for user agents containing "chrome" and are turned on for all others.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        rpvGrafica.LocalReport.ExecuteReportInCurrentAppDomain(System.Reflection.Assembly.GetExecutingAssembly().Evidence)
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Web, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("controles, Version=0.0.0.0, Culture=neutral, PublicKeyToken=null")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("System.Drawing, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")
        rpvGrafica.LocalReport.AddTrustedCodeModuleInCurrentAppDomain("samcore, Version=1.0.0.0, Culture=neutral, PublicKeyToken=null")
        rpvGrafica.LocalReport.EnableExternalImages = True
        rpvGrafica.LocalReport.EnableHyperlinks = False
        Dim agente As String = Request.ServerVariables("HTTP_USER_AGENT")
        If Not agente.ToLower.Contains("chrome") Then
            rpvGrafica.LocalReport.EnableHyperlinks = True
        End If
    End Sub

    ''' <summary>
    ''' Order matters here: the permission check runs first and may redirect before any report work
    ''' is done. The report and its option list are only built on the first request. On a postback,
    ''' a non-empty "noreporte" parameter only shows the configure-subtype message.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        s_validarPermisosReportes()
        s_inicializarControles()
        If Not IsPostBack Then
            s_crearReporte()
            s_enlazarOpciones()
        Else
            If Request.QueryString("noreporte") <> "" Then
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "configurarSubtipoDocumento")
            End If
        End If
        ' The signature notice is the inverse of the export link, whose visibility
        ' s_crearReporteFormato and s_enlazarURLImagenes decide. When export is possible, the page
        ' is scrolled down so the link can be seen.
        lbl_avisoFirma.Visible = Not btn_exportarPDF.Visible
        If btn_exportarPDF.Visible Then
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.scrollTo(0,1000);", True)
        End If
    End Sub

    ''' <summary>
    ''' The export link forwards every current query-string parameter plus exportPDF=1, so the
    ''' export page rebuilds the same report with the same filters.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_avisoFirma.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "avisoFirma")

        btn_exportarPDF.NavigateUrl = "../../forms/rep/exportarReporte.aspx?" & f_str_parametrosURL() & "&exportPDF=1"
        rpvGrafica.Width = New Unit(100, UnitType.Percentage)
        Dim altoUsado As Integer
        ' Pixels reserved for header, content chrome and footer, subtracted from the stored screen
        ' height.
        altoUsado = 130 '(EncabezadoPagina + ContenidoPagina + PiePagina)

        ' With a stored preference of 900 the viewer gets 900 - 130 = 770 px. A preference of 130
        ' or less leaves the height unchanged. With no preference the height is a fixed 1500 px.
        If Not (samm_web.web.f_str_leerPreferencia("samm_altoPantalla") = "") Then
            Dim alto As Integer
            alto = CType(samm_web.web.f_str_leerPreferencia("samm_altoPantalla"), Integer) - altoUsado
            If alto > 0 Then
                rpvGrafica.Height = New Unit(alto.ToString(), UnitType.Pixel)
            End If
        Else
            rpvGrafica.Height = New Unit((1500).ToString(), UnitType.Pixel)
        End If


    End Sub

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Parses the value in the current culture and returns it in invariant form, so it can be
    ''' concatenated into filter expressions. For example, in a culture that uses a comma for
    ''' decimals, "1.234,5" becomes "1234.5". Nothing, or text that does not parse, yields "0".
    ''' </summary>
    Private Function f_str_valorNumerico(ByVal p_obj_valor As Object) As String
        Dim l_dec_valor As Decimal
        If p_obj_valor IsNot Nothing AndAlso Decimal.TryParse(CStr(p_obj_valor), NumberStyles.Number, CultureInfo.CurrentCulture, l_dec_valor) Then
            Return l_dec_valor.ToString(CultureInfo.InvariantCulture)
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' The check only applies when a report id "r" is present and the current role is not 1. It
    ''' looks for a profile-functionality row linking the current role to the report's
    ''' functionality. If no row is found, the user is redirected away, which ends the request.
    ''' </summary>
    Private Sub s_validarPermisosReportes()
        If (Request.QueryString("r") <> "") And (samm_web.web.f_str_rolActual <> 1) Then
            Dim dttPerfilUsuario As DataTable = samm_datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("id_perfil=" & samm_web.web.f_str_rolActual() & " and id_funcionalidad=(select id_funcionalidad from rep_reporte where id=" & f_str_valorNumerico(Request.QueryString("r")) & ")", "", "id", samm_web.web.f_str_empresaActual("seg_perfil_funcionalidad"))
            If dttPerfilUsuario.Rows.Count = 0 Then
                Response.Redirect("../publica/actualizacion.htm")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless "r" is present and numeric. The option string is placed in session
    ''' before the filter and data sources are built. s_crearDataSource runs before
    ''' s_establecerFiltro, so the data sources are executed while upper-bound date entries still
    ''' carry their "_b" suffix, which s_establecerFiltro strips.
    ''' </summary>
    Private Sub s_crearReporte()
        Dim dttOpciones As DataTable
        Dim ro_opcion As DataRow
        If ((Request.QueryString("r") <> "")) And IsNumeric((Request.QueryString("r"))) Then
            Dim obj_reporte As New samm_datos.rep_reporte(CType(Request.QueryString("r"), Integer), samm_web.web.f_int_usuarioActual)
            dttOpciones = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & f_str_valorNumerico(Request.QueryString("r")), "", "id, opcionReporte, opcionReporte_codigo,defecto", samm_web.web.f_str_empresaActual("rep_opcionReporte"))
            Dim opciones As String
            opciones = f_str_getopcionesReporte()
            If opciones <> "" Then
                Dim l_str_opcion As String
                ' Each stored option has the form "code.text". Only the part before the first "."
                ' is matched against the check-list item values.
                For Each l_str_opcion In opciones.Split(CType("|", Char))
                    If cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)) IsNot Nothing Then
                        cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)).Selected = True
                    End If
                Next
            Else 'se muestran los checklist marcados por defectos
                ' Reached only when the session holds nothing and no option is marked as a
                ' default. Every option is then stored, each followed by "|": rows (A, "Alpha")
                ' and (B, "Beta") give "A.Alpha|B.Beta|".
                For Each ro_opcion In dttOpciones.Rows
                    opciones = opciones & ro_opcion("opcionreporte_codigo") & "." & ro_opcion("opcionreporte") & "|"
                Next
            End If
            Session.Item("samm_opcionReporte_" & Request.QueryString("r")) = opciones

            s_crearVectorFiltro(obj_reporte)
            s_crearDataSource(obj_reporte)
            s_establecerFiltro(m_filtro)
            'imprime el reporte cuando se ejecuta por la bandeja de correos
            If Request.QueryString("exportPDF") = 1 Then
                f_str_getopcionesReporte()
                ' When the request asks for exportPDF=1, the report built above is rendered to PDF
                ' and written straight to the response, which ends it.
                s_exportarReportePDF()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the report title and code in session under fixed keys.
    ''' </summary>
    Private Sub s_establecerVariablesSesion(ByRef p_obj_reporte As rep_reporte)
        Session.Item("samm_tituloReporte") = p_obj_reporte.a_str_reporte
        Session.Item("samm_codigoReporte") = p_obj_reporte.a_str_reporte_codigo
    End Sub

    ''' <summary>
    ''' Turns query-string parameters into report filter entries. Each key, except the navigation
    ''' keys skipped below, is matched by name against the report's fields. Keys with no matching
    ''' field are dropped, except "id". For client or supplier roles, any field on ter_tercero gets
    ''' the authenticated third party's id in place of the requested value. Client or supplier
    ''' parameters are then appended unless such a replacement already happened.
    ''' </summary>
    Private Sub s_crearVectorFiltro(ByVal p_obj_reporte As samm_datos.rep_reporte)
        Dim l_int_tercero As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual)
        Dim l_bol_esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(CType(samm_web.web.f_str_rolActual(), Integer), samm_web.web.f_str_empresaUsuario)
        Dim l_bol_esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(CType(samm_web.web.f_str_rolActual(), Integer), samm_web.web.f_str_empresaUsuario)

        Dim v_filtro As New ArrayList
        Dim dttCamposReporte As DataTable
        Dim dvwCamposReporte As DataView
        dttCamposReporte = samm_datos.rep_campoReporte.f_dttrep_campoReportes("id_reporte=" & CType(p_obj_reporte.a_int_id, String), "id", "id,campoReporte", samm_web.web.f_str_empresaActual)
        dvwCamposReporte = New DataView(dttCamposReporte)
        Dim l_bol_parametroTransformacion As Boolean = False
        Dim obj_campoReporte As New rep_campoReporte(0)
        Dim l_str_campoVariableSesion As String
        For Each l_str_campoVariableSesion In Request.QueryString.AllKeys
            ' Reset so that a key matching no report field adds nothing at the null check below.
            obj_campoReporte = Nothing
            If (l_str_campoVariableSesion <> "t") And (l_str_campoVariableSesion <> "top") And (l_str_campoVariableSesion <> "r") And (l_str_campoVariableSesion <> "p") And (l_str_campoVariableSesion <> "key") And (l_str_campoVariableSesion <> "acep") And (l_str_campoVariableSesion <> "exportPDF") And (l_str_campoVariableSesion <> "exportExcel") Then
                If l_str_campoVariableSesion = "id" Then
                    ' Quotes are doubled because DataView.RowFilter uses single-quoted string
                    ' literals.
                    dvwCamposReporte.RowFilter = "campoReporte='" & Replace(l_str_campoVariableSesion, "'", "''") & "'"
                    If dvwCamposReporte.ToTable.Rows.Count > 0 Then
                        ' Unlike other keys, "id" always yields an entry. When the report has no
                        ' "id" field, a blank entry with id 0 is used, then named "id" and given
                        ' type 2.
                        obj_campoReporte = New rep_campoReporte(dvwCamposReporte.ToTable.Rows(0).Item("id"), samm_web.web.f_int_usuarioActual, Request.QueryString.Item(l_str_campoVariableSesion))
                    Else
                        obj_campoReporte = New rep_campoReporte(0)
                    End If
                    obj_campoReporte.a_str_campoReporte = "id"
                    obj_campoReporte.a_int_id_tipoCampoReporte = 2
                    obj_campoReporte.setA_str_valor(Request.QueryString.Item(l_str_campoVariableSesion))
                    ' Replaces the id for client/supplier users, but unlike the generic branch it
                    ' does not set l_bol_parametroTransformacion, so the extra tercero parameters
                    ' are still appended.
                    If (l_bol_esCliente Or l_bol_esProveedor) AndAlso obj_campoReporte.a_str_tabla = "ter_tercero" And l_int_tercero > 0 Then
                        obj_campoReporte.setA_str_valor(l_int_tercero)
                    End If

                ElseIf l_str_campoVariableSesion.EndsWith("_b") Then
                    ' An upper-bound key such as "fecha_b" is looked up as "fecha". The entry
                    ' keeps the "_b" name so s_establecerFiltro can recognise it as the upper
                    ' bound.
                    dvwCamposReporte.RowFilter = "campoReporte='" & Replace(l_str_campoVariableSesion.Substring(0, l_str_campoVariableSesion.Length - 2), "'", "''") & "'"
                    If dvwCamposReporte.ToTable.Rows.Count > 0 Then
                        If IsDate(Request.QueryString.Item(l_str_campoVariableSesion)) Then
                            Dim valorDate As Date = CType(Request.QueryString.Item(l_str_campoVariableSesion), Date)
                            ' A date upper bound is stored one day later, so a value of day N is
                            ' kept as day N+1. s_establecerFiltro subtracts the day again when it
                            ' shows the filter.
                            obj_campoReporte = New rep_campoReporte(dvwCamposReporte.ToTable.Rows(0).Item("id"), samm_web.web.f_int_usuarioActual, CType(valorDate.AddDays(1), String))
                            obj_campoReporte.a_str_campoReporte = l_str_campoVariableSesion
                        Else
                            obj_campoReporte = New rep_campoReporte(dvwCamposReporte.ToTable.Rows(0).Item("id"), samm_web.web.f_int_usuarioActual, Request.QueryString.Item(l_str_campoVariableSesion))
                            obj_campoReporte.a_str_campoReporte = l_str_campoVariableSesion
                        End If
                    End If
                Else
                    dvwCamposReporte.RowFilter = "campoReporte='" & Replace(l_str_campoVariableSesion, "'", "''") & "'"
                    If dvwCamposReporte.ToTable.Rows.Count > 0 Then
                        obj_campoReporte = New rep_campoReporte(dvwCamposReporte.ToTable.Rows(0).Item("id"), samm_web.web.f_int_usuarioActual, Request.QueryString.Item(l_str_campoVariableSesion))
                        ' Replacing the requested value with the user's own third party marks the
                        ' transformation. That stops the explicit tercero/proveedor parameters
                        ' from being added after the loop.
                        If (l_bol_esCliente Or l_bol_esProveedor) AndAlso obj_campoReporte.a_str_tabla = "ter_tercero" And l_int_tercero > 0 Then
                            obj_campoReporte.setA_str_valor(l_int_tercero)
                            l_bol_parametroTransformacion = True
                        End If
                    End If
                End If
                If obj_campoReporte IsNot Nothing Then
                    v_filtro.Add(obj_campoReporte)
                End If
            End If

        Next

        ' The client case is checked first, so a user who is both client and supplier only gets
        ' the client parameters. Each case adds the third-party id (type 2) and a flag of 1 with
        ' type 5, which s_establecerFiltro shows as yes/no.
        If l_bol_esCliente Then
            If (l_int_tercero > 0) And (Not l_bol_parametroTransformacion) Then
                obj_campoReporte = New rep_campoReporte(0)
                obj_campoReporte.a_str_campoReporte = "tercero"
                obj_campoReporte.a_str_tabla = "ter_tercero"
                obj_campoReporte.setA_str_valor(l_int_tercero)
                obj_campoReporte.a_bol_esParametro = True
                obj_campoReporte.a_int_id_reporte = CType(p_obj_reporte.a_int_id, Integer)
                obj_campoReporte.a_int_id_tipoCampoReporte = 2
                v_filtro.Add(obj_campoReporte)

                obj_campoReporte = New rep_campoReporte(0)
                obj_campoReporte.a_str_campoReporte = "esCliente"
                obj_campoReporte.a_str_tabla = "ter_tercero"
                obj_campoReporte.setA_str_valor(1)
                obj_campoReporte.a_bol_esParametro = True
                obj_campoReporte.a_int_id_reporte = CType(p_obj_reporte.a_int_id, Integer)
                obj_campoReporte.a_int_id_tipoCampoReporte = 5
                v_filtro.Add(obj_campoReporte)
            End If
        Else
            If l_bol_esProveedor Then
                If (l_int_tercero > 0) And (Not l_bol_parametroTransformacion) Then
                    obj_campoReporte = New rep_campoReporte(0)
                    obj_campoReporte.a_str_campoReporte = "proveedor"
                    obj_campoReporte.a_str_tabla = "ter_tercero"
                    obj_campoReporte.setA_str_valor(l_int_tercero)
                    obj_campoReporte.a_bol_esParametro = True
                    obj_campoReporte.a_int_id_reporte = CType(p_obj_reporte.a_int_id, Integer)
                    obj_campoReporte.a_int_id_tipoCampoReporte = 2
                    v_filtro.Add(obj_campoReporte)

                    obj_campoReporte = New rep_campoReporte(0)
                    obj_campoReporte.a_str_campoReporte = "esProveedor"
                    obj_campoReporte.a_str_tabla = "ter_tercero"
                    obj_campoReporte.setA_str_valor(1)
                    obj_campoReporte.a_bol_esParametro = True
                    obj_campoReporte.a_int_id_reporte = CType(p_obj_reporte.a_int_id, Integer)
                    obj_campoReporte.a_int_id_tipoCampoReporte = 5
                    v_filtro.Add(obj_campoReporte)
                End If
            End If
        End If

        m_filtro = v_filtro
    End Sub

    ''' <summary>
    ''' Reports that have indicator rows get nothing bound here. A report whose code equals the rfi
    ''' enum name is in the signing process and also stops here. Every other report goes through
    ''' s_crearReporteFormato.
    ''' </summary>
    Private Sub s_crearDataSource(ByVal t_reporte As rep_reporte)

        s_establecerVariablesSesion(t_reporte)
        Dim rfi As New RFI(CType(t_reporte, rep_reporte))
        Dim dtt_indicadores As DataTable = samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & CType(t_reporte.a_int_id, String), "", "id", samm_web.web.f_str_empresaActual("rep_indicador"))
        If dtt_indicadores.Rows.Count > 0 Then
            '--------- NOTA: Reporte indicadores -------------
        Else
            '--------- NOTA: Reporte de Formato -------------
            If t_reporte.a_str_reporte_codigo = samm_logica.enu_tipoReporte.rfi.ToString Then
                'esta en el proceso de firmas
                Exit Sub
            Else
                s_crearReporteFormato(t_reporte, rfi)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any entry other than "id" has a_bol_parametroTotal set. Entries
    ''' named "id" never count, and an empty filter returns False.
    ''' </summary>
    Private Function f_bol_quitarID() As Boolean
        For i As Integer = 0 To m_filtro.Count - 1
            Dim obj_campoReporte As rep_campoReporte = CType(m_filtro.Item(i), rep_campoReporte)
            Select Case obj_campoReporte.a_str_campoReporte
                Case "id" '-- PORQUE SU VALOR SIEMPRE ES NULO Y SI ES DE REFERENCIA, LO TOMA OBLIGATORIAMENTE
                Case Else
                    If obj_campoReporte.a_bol_parametroTotal Then
                        Return True
                    End If
            End Select
        Next
        Return False
    End Function

    ''' <summary>
    ''' Binds a format report to the viewer. Each configured data origin is executed with the
    ''' current filter, post-processed by RFI, and added as "origen1", "origen2"… in row order. A
    ''' failing origin stops the loop and reports its name in lbl_mensaje.
    ''' </summary>
    Private Sub s_crearReporteFormato(ByVal t_reporte As samm_datos.rep_reporte, ByRef rfi As RFI)
        rpvGrafica.Visible = True
        Dim dts As DataTable '---- Data Source
        Dim dttFirmaArchivo As DataTable = samm_datos.gen_archivo.f_dttgen_archivos("idobjeto=" & f_str_valorNumerico(Request.QueryString("id")) & " and archivo_codigo='" & samm_logica.enu_firma.ud.ToString() & "'", "", "id", samm_web.web.f_str_empresaActual("gen_archivo"))
        Dim dtt_origenDato As DataTable = samm_datos.rep_origenDato.f_dttrep_origenDatos("id_reporte=" & CType(t_reporte.a_int_id, String), "", "origenDato,origenDato_codigo,duracion", samm_web.web.f_str_empresaActual("rep_origenDato"))
        'BUSCA FIRMAS
        Dim dtt_firma As DataTable = samm_datos.gen_firma.f_dttgen_firmas("active=1 and  idObjeto='" & Replace(Request.QueryString("id"), "'", "''") & "' and tabla='" & Replace(Request.QueryString("t"), "'", "''") & "'", "", "", samm_web.web.f_str_empresaActual())
        ' The PDF export link is only offered when at least one active signature exists for this
        ' object id and table. s_enlazarURLImagenes may hide it again later.
        If dtt_firma.Rows.Count > 0 Then
            btn_exportarPDF.Visible = True
        Else
            btn_exportarPDF.Visible = False
        End If

        dts = Nothing
        ' The handler supplies every subreport with the same data tables that are collected in
        ' m_dttV_datos below.
        AddHandler rpvGrafica.LocalReport.SubreportProcessing, AddressOf SubReportProcess
        rpvGrafica.LocalReport.ReportPath = Server.MapPath("../../reportes/" & t_reporte.a_str_reporte_codigo & ".rdlc")
        rpvGrafica.LocalReport.EnableHyperlinks = False
        Dim agente As String = Request.ServerVariables("HTTP_USER_AGENT")
        If Not agente.ToLower.Contains("chrome") Then
            rpvGrafica.LocalReport.EnableHyperlinks = True
        End If
        ' This is the same ArrayList instance as m_filtro, not a copy, so the RemoveAt below also
        ' removes the entry from m_filtro.
        Dim l_m_filtro As ArrayList = m_filtro

        ' Stays False for format reports, in which case no "id" entry is removed below.
        Dim l_bol_quitarID As Boolean = False
        If Not t_reporte.a_bol_esFormato Then
            l_bol_quitarID = f_bol_quitarID()
        End If
        If (Request.QueryString("r") <> "") Then
            Dim obj_reporte = New rep_reporte(CInt(Request.QueryString("r")), 1)
            If obj_reporte.a_bol_esFormato And l_m_filtro.Count > 1 Then
                For i As Integer = 0 To l_m_filtro.Count - 1
                    Dim obj_campoReporte As rep_campoReporte = CType(l_m_filtro.Item(i), rep_campoReporte)
                    Select Case obj_campoReporte.a_str_campoReporte
                        Case "id"
                            If l_bol_quitarID Then
                                ' Only the first "id" entry is removed. The loop exits right away
                                ' because removing shifts the later indices.
                                l_m_filtro.RemoveAt(i)
                                Exit For
                            End If
                    End Select
                Next
            End If
        End If
        Dim c_numOrigen As Integer = 1
        m_dttV_datos = New ArrayList
        For Each l_dtr_origen As DataRow In dtt_origenDato.Rows
            ' A non-empty return is treated as an error message. Only an empty return lets the
            ' filled table be named, transformed and bound.
            lbl_mensaje.Text = rep_reporte.f_str_ejecutarOrigen(dts, l_dtr_origen("origendato"), l_m_filtro, CType(l_dtr_origen("duracion"), Integer), samm_web.web.f_str_empresaActual("rep_origenDato"))
            If lbl_mensaje.Text = "" Then
                ' The table name is the origin name. SubReportProcess relies on this name to pick
                ' the tables that need sub-data conversion.
                dts.TableName = l_dtr_origen("origendato")
                If CType(samm_logica.Miscelanea.f_bol_esDBNULL(l_dtr_origen("origenDato_codigo").GetType), Boolean) Then
                    dts = rfi.f_dtt_obtenerDataSource(l_dtr_origen("origendato"), "", dts)
                Else
                    dts = rfi.f_dtt_obtenerDataSource(l_dtr_origen("origendato"), l_dtr_origen("origenDato_codigo"), dts)
                End If
                'SE ENLAZA RUTA DE IMAGENES CON EL ORIGEN DE DATOS
                If l_dtr_origen("origenDato_codigo").ToString.StartsWith("imagen") Then
                    ' For an origin code like "imagen.ter_tercero", the text after the first "."
                    ' ("ter_tercero") is used as the table for building image URLs.
                    s_enlazarURLImagenes(dts, l_dtr_origen("origenDato_codigo").ToString.Split(CType(".", Char))(1))
                End If
                ' The table is added before the extra columns below, and it is the same object, so
                ' subreports also see those columns.
                m_dttV_datos.Add(dts)
                If IsNumeric(l_dtr_origen("origenDato_codigo")) Then
                    If l_dtr_origen("origenDato_codigo") = samm_logica.enu_claveOrigenDato.registros Then
                        ' For the "registros" origin, each row gets copies of the session-chosen
                        ' sort and group columns, or -1 when none is chosen. This lets the .rdlc
                        ' sort and group on fixed column names.
                        dts.Columns.Add("campoOrdenamiento")
                        dts.Columns.Add("campoAgrupamiento")
                        For Each dtr As DataRow In dts.Rows
                            If f_str_getcampoOrdenamiento() IsNot Nothing AndAlso f_str_getcampoOrdenamiento() <> "" Then
                                dtr("campoOrdenamiento") = dtr(f_str_getcampoOrdenamiento())
                            Else
                                dtr("campoOrdenamiento") = -1
                            End If
                            If f_str_getcampoAgrupamiento() IsNot Nothing AndAlso f_str_getcampoAgrupamiento() <> "" Then
                                dtr("campoAgrupamiento") = dtr(f_str_getcampoAgrupamiento())
                            Else
                                dtr("campoAgrupamiento") = -1
                            End If
                        Next

                    End If
                End If
                ' The data set names in the .rdlc must match: the first successful origin is
                ' "origen1". c_numOrigen only advances on success, because a failure exits the
                ' loop first.
                rpvGrafica.LocalReport.DataSources.Add(New ReportDataSource("origen" & c_numOrigen, dts))
            Else
                lbl_mensaje.Text = lbl_mensaje.Text & " - SP: " & l_dtr_origen("origendato")
                Exit For
            End If
            c_numOrigen += 1
        Next
        ' For quotation documents, the currency abbreviation is stored in session under a fixed
        ' key.
        If Request.QueryString("t") = "doc_documento_cotizacion" And (Request.QueryString("t") <> "") And IsNumeric(Request.QueryString("id")) Then
            Dim obj_movDocumento As doc_documento = New doc_documento_cotizacion(CInt(Request.QueryString("id")), -1)
            Session.Item("samm_monedaCotizacion") = New gen_moneda(obj_movDocumento.a_int_id_moneda, -1).a_str_abreviatura
        End If

        rpvGrafica.LocalReport.Refresh()
    End Sub

    ''' <summary>
    ''' Adds an "imgenURL" column and fills it from id_ObjImagen when that column exists. Once any
    ''' row lacks a URL, the export link stays hidden for the remaining rows. Rows with a URL set it
    ''' visible only while no earlier row has failed.
    ''' </summary>
    Public Sub s_enlazarURLImagenes(ByRef t_dtt As DataTable, ByVal p_str_tabla As String)
        t_dtt.Columns.Add("imgenURL")
        Dim l_bol_faltaImagen As Boolean = False
        For Each rowImagen As DataRow In t_dtt.Rows
            If t_dtt.Columns.Contains("id_ObjImagen") Then
                rowImagen.Item("imgenURL") = samm_web.web.f_str_urlImgendObj(rowImagen.Item("id_ObjImagen"), p_str_tabla, False)
                If rowImagen.Item("imgenURL") = "" Then
                    l_bol_faltaImagen = True
                    btn_exportarPDF.Visible = False
                Else
                    btn_exportarPDF.Visible = Not l_bol_faltaImagen
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' On the first call, tables named as one of the four listed sub-sources are replaced in
    ''' m_dttV_datos by their RFI sub-data form. Each call then adds every table under the same
    ''' "origenN" names used by the main report.
    ''' </summary>
    Private Sub SubReportProcess(ByVal sender As Object, ByVal e As SubreportProcessingEventArgs)
        Dim dtsSP As DataTable = Nothing
        If Not m_bol_ejecutoSubReporte Then
            For i As Integer = 0 To m_dttV_datos.Count - 1
                dtsSP = m_dttV_datos(i)
                If dtsSP.TableName = "rep_variablesMedicionXOT" Or dtsSP.TableName = "rep_especificacionesTecnicasXOT" Or dtsSP.TableName = "rep_checkListXOT" Or dtsSP.TableName = "rep_programacionSemanal" Then
                    m_dttV_datos(i) = reportes.samm_logica.RFI.f_dtt_obtenerSubDataSource(dtsSP)
                End If
            Next
            m_bol_ejecutoSubReporte = True
        End If
        For i As Integer = 0 To m_dttV_datos.Count - 1
            e.DataSources.Add(New ReportDataSource("origen" & CStr(i + 1), m_dttV_datos(i)))
        Next
    End Sub

    ''' <summary>
    ''' Works on a merged copy, so the caller's table does not gain the column. Rows are numbered
    ''' round-robin into "columna": with 3 parts, seven rows get 0,1,2,0,1,2,0. A part count of 0 or
    ''' less never resets the counter, so rows get 0,1,2,….
    ''' </summary>
    Public Sub s_dividirOrigenDato(ByVal p_dtt As DataTable, _
                                   ByVal p_str_nombreDataset As String, _
                                   ByVal p_int_numeroPartes As Integer, Optional ByRef p_subreport As SubreportProcessingEventArgs = Nothing)
        '---- siempre se crea una columna  llamada columna
        Dim dtt As New DataTable
        dtt.Merge(p_dtt)
        dtt.Columns.Add("columna")
        Dim i As Integer = 0
        For Each dtr As DataRow In dtt.Rows
            If i = p_int_numeroPartes Then
                i = 0
            End If
            dtr("columna") = i
            i += 1
        Next
        ' Without subreport arguments, the copy is bound to the main report under the given name.
        ' Otherwise it is bound to that subreport only.
        If p_subreport Is Nothing Then
            rpvGrafica.LocalReport.DataSources.Add(New ReportDataSource(p_str_nombreDataset, dtt))
        Else
            p_subreport.DataSources.Add(New ReportDataSource(p_str_nombreDataset, dtt))
        End If
    End Sub

    Private Function f_dtt_grafico(ByVal p_int_idReporte As Integer, _
                                   ByVal p_str_reporte As String) As DataTable
        ' The "p" parameter is passed without its last character, so "abc," becomes "abc". The
        ' "top" parameter sets the series limit, and 10 is used when it is absent.
        Dim l_str_parametros As String = IIf(Request.QueryString("p") = "", "", Request.QueryString("p").Substring(0, Request.QueryString("p").Length - 1))
        Dim l_str_tituloY As String = "1"
        Dim l_dtt_grafico As DataTable
        If Request.QueryString("top") <> "" Then
            l_dtt_grafico = RFI.f_dtt_establecerSeries(p_int_idReporte, m_filtro, l_str_parametros, CType(Request.QueryString("top"), Integer), l_str_tituloY, samm_web.web.f_str_empresaActual("rep_indicador"))
        Else
            l_dtt_grafico = RFI.f_dtt_establecerSeries(p_int_idReporte, m_filtro, l_str_parametros, 10, l_str_tituloY, samm_web.web.f_str_empresaActual("rep_indicador"))
        End If

        s_establecerTituloEjeY(p_int_idReporte, l_str_tituloY)

        Return l_dtt_grafico
    End Function

    ''' <summary>
    ''' Looks up the given key in the report label resources and the indicator unit from RFI. The
    ''' result has the form unit(label), for example "kg(Peso)", or just the unit when the label is
    ''' empty. It is stored in session.
    ''' </summary>
    Private Sub s_establecerTituloEjeY(ByVal p_int_idReporte As Integer, ByVal t_str_tituloY As String)
        Dim l_str_tituloY As String = ""
        t_str_tituloY = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", t_str_tituloY)

        l_str_tituloY = RFI.f_str_unidadIndicador(p_int_idReporte, samm_web.web.f_str_empresaActual("rep_indicador"))
        If t_str_tituloY <> "" Then
            t_str_tituloY = l_str_tituloY & "(" & t_str_tituloY & ")"
        Else
            t_str_tituloY = l_str_tituloY
        End If
        Session.Item("samm_tituloEjeY") = t_str_tituloY
    End Sub

    ''' <summary>
    ''' Returns the report's indicator rows, with the report name aliased as "titulo" and the header
    ''' plus eight section columns.
    ''' </summary>
    Private Function f_dtt_indicadores(ByVal p_int_idReporte As Integer) As DataTable
        Dim dtt_indicadores As DataTable
        dtt_indicadores = samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & p_int_idReporte, "", "id,rep_reporte_reporte as titulo,descripcion,cabecera,seccion1,seccion2,seccion3,seccion4,seccion5,seccion6,seccion7,seccion8", samm_web.web.f_str_empresaActual("rep_indicador"))
        Return dtt_indicadores
    End Function

    ''' <summary>
    ''' Rebuilds the current query string with URL-encoded values (keys are not encoded) and strips
    ''' the leading "&amp;": r=5 and id=7 give "r=5&amp;id=7". With no parameters it returns "".
    ''' </summary>
    Private Function f_str_parametrosURL() As String
        Dim l_str_url As String = ""
        For Each l_str_parametro As String In Request.QueryString.AllKeys
            l_str_url = l_str_url & "&" & l_str_parametro & "=" & Server.UrlEncode(Request.QueryString(l_str_parametro))
        Next
        If l_str_url = "" Then
            Return ""
        Else
            Return l_str_url.Substring(1)
        End If
    End Function

    ''' <summary>
    ''' Builds a grid of the next six months, starting with next month. Each row is keyed
    ''' "month-year" and has day columns "1" to "31" defaulting to 0. Each source row whose fecha_ff
    ''' falls in one of those months increments the cell for its day, and other dates are ignored.
    ''' </summary>
    Private Function f_dtt_crearTablaProgramacionAnual(ByVal p_dtt As DataTable) As DataTable
        Dim dtt_programacion As New DataTable
        Dim col As DataColumn
        Dim v_fecha As Date
        col = New DataColumn("mes")
        col.DataType = GetType(String)
        dtt_programacion.Columns.Add(col)
        For i As Integer = 1 To 31
            col = New DataColumn(CType(i, String))
            col.DefaultValue = 0
            dtt_programacion.Columns.Add(col)
        Next
        Dim fechaActual = Now
        ' colocar los siguientes seis meses en la tabla
        fechaActual = fechaActual.AddMonths(1)
        For i As Integer = 0 To 5
            Dim r As DataRow = dtt_programacion.NewRow
            r(0) = fechaActual.Month & "-" & fechaActual.Year
            dtt_programacion.Rows.Add(r)
            fechaActual = fechaActual.AddMonths(1)
        Next

        Dim r_columnFecahPrg As DataRow
        For Each dtr As DataRow In p_dtt.Rows
            v_fecha = dtr("fecha_ff")
            For Each r_prg As DataRow In dtt_programacion.Rows
                If (v_fecha.Month & "-" & v_fecha.Year) = r_prg(0) Then
                    r_columnFecahPrg = r_prg
                    ' Indexing by the day number works as a column ordinal because "mes" is
                    ' ordinal 0, so day 1 lands in column "1".
                    r_columnFecahPrg(v_fecha.Day) += 1
                End If
            Next
        Next

        For Each dtr As DataRow In dtt_programacion.Rows
            ' The "M-YYYY" key is only replaced after counting, because the matching above
            ' compares against it.
            dtr("mes") = f_str_pasarAMeses(dtr("mes"))
        Next

        Return dtt_programacion
    End Function

    ''' <summary>
    ''' Expects "month-year" text. It returns the first three letters of that month's name in the
    ''' current culture, then " - " and the year, so "3-&lt;year&gt;" gives "Mar - &lt;year&gt;" in
    ''' an English culture.
    ''' </summary>
    Private Function f_str_pasarAMeses(ByVal p_int_mes As String) As String
        Dim v_fecha As DateTime
        Dim v_str_mes As String
        v_fecha = New DateTime(Today.Year, _
                               Integer.Parse(p_int_mes.Split(CType("-", Char))(0)), _
                               1)
        v_str_mes = Format(v_fecha, "MMMM").Substring(0, 3) & " - " & p_int_mes.Split(CType("-", Char))(1)
        Return v_str_mes
    End Function

    ''' <summary>
    ''' Builds the readable filter summary shown with the report as " - name = value" parts and
    ''' stores it in session without the leading " - ". Entries whose resource label is empty are
    ''' left out.
    ''' </summary>
    Public Sub s_establecerFiltro(ByVal mV_filtro As ArrayList)
        'Construir Filtros aplicados al reporte
        Dim l_str_filtro = ""
        For Each obj_campoReporte As rep_campoReporte In mV_filtro
            'enumerador
            If obj_campoReporte.a_str_tabla <> "" And obj_campoReporte.a_int_id_tipoCampoReporte = 4 Then '4-enumerador
                ' For enumerator fields, the shown value is read from the enumerator's own table
                ' by id, using a column named like the field. The first row is taken as the
                ' answer.
                l_str_filtro = l_str_filtro & " - " & samm_web.web.f_str_textoRecurso(obj_campoReporte.a_str_campoReporte.ToLower, obj_campoReporte.a_str_tabla, False) & " = "
                Dim l_dtt_dato As DataTable
                l_dtt_dato = f_dtt_datosXtabla(obj_campoReporte.a_str_tabla, "id=" & f_str_valorNumerico(obj_campoReporte.getA_str_valor), "[" & obj_campoReporte.a_str_campoReporte & "]")
                l_str_filtro = l_str_filtro & l_dtt_dato.Rows(0).Item(obj_campoReporte.a_str_campoReporte)
            Else
                Dim l_bol_esRango As Boolean = False
                If obj_campoReporte.a_int_id_tipoCampoReporte = 3 Then
                    If obj_campoReporte.a_str_campoReporte.EndsWith("_b") Then
                        ' For date fields, the "_b" suffix is stripped from the shared entry
                        ' itself and marks the upper bound. A name without the suffix is the lower
                        ' bound.
                        obj_campoReporte.a_str_campoReporte = obj_campoReporte.a_str_campoReporte.Substring(0, obj_campoReporte.a_str_campoReporte.Length - 2)
                        l_bol_esRango = False
                    Else
                        l_bol_esRango = True
                    End If
                End If
                Dim l_str_nombreCampo As String
                l_str_nombreCampo = samm_web.web.f_str_textoRecurso(obj_campoReporte.a_str_campoReporte, obj_campoReporte.a_str_tabla, True)
                If Not (l_str_nombreCampo = "") Then
                    If obj_campoReporte.a_int_id_tipoCampoReporte = 3 Then
                        If l_bol_esRango Then
                            l_str_filtro = l_str_filtro & " - " & l_str_nombreCampo & " >= " & obj_campoReporte.getA_str_valor
                        Else
                            Dim v_fecha As Date = CType(obj_campoReporte.getA_str_valor, Date)
                            ' Shows the upper bound one day earlier, undoing the extra day added
                            ' in s_crearVectorFiltro. A pair of from/to dates therefore shows as
                            ' "Fecha >= X - Fecha <= Y".
                            l_str_filtro = l_str_filtro & " - " & l_str_nombreCampo & " <= " & v_fecha.AddDays(-1)
                        End If
                    Else
                        If obj_campoReporte.a_int_id_tipoCampoReporte = 5 Then
                            ' Type 5 values show the yes/no labels; a value of 1 counts as yes.
                            Dim valBooleano = IIf(obj_campoReporte.getA_str_valor = 1, Resources.res_etiquetas.si, Resources.res_etiquetas.no)
                            l_str_filtro = l_str_filtro & " - " & l_str_nombreCampo & " = " & valBooleano
                        Else
                            l_str_filtro = l_str_filtro & " - " & l_str_nombreCampo & " = " & obj_campoReporte.getA_str_valor
                        End If
                    End If
                End If
            End If
        Next
        If l_str_filtro <> "" Then
            Session.Item("samm_filtroReporte") = l_str_filtro.Substring(3)
        Else
            Session.Item("samm_filtroReporte") = ""
        End If
    End Sub

    ''' <summary>
    ''' Finds the data class named after the table (dots become underscores) in the assembly of
    ''' cat_atributo. It calls that class's shared "f_dtt" + plural-name method with a filter, an
    ''' empty second argument, a column list and, for multi-company tables, the current company. If
    ''' no such type exists, it returns Nothing.
    ''' </summary>
    Protected Function f_dtt_datosXtabla(ByVal p_str_tabla As String, _
                                ByVal p_str_filtro As String, _
                                Optional ByVal p_str_columnasGrilla As String = "") As DataTable
        Dim l_ens_assembly As Reflection.Assembly = Reflection.Assembly.GetAssembly(GetType(cat_atributo))
        Dim l_tipo_entidad As Type = l_ens_assembly.GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))
        Dim l_dtt_datosXtabla As DataTable
        l_dtt_datosXtabla = Nothing
        If Not l_tipo_entidad Is Nothing Then
            Dim l_mif_buscar As Reflection.MethodInfo = l_tipo_entidad.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            Dim args
            ' Without explicit columns, the grid columns for the table are used, behind the
            ' top-rows prefix.
            If p_str_columnasGrilla = "" Then
                args = {p_str_filtro, _
                        "", _
                        samm_logica.Aplicacion.f_str_topBusquedas("", samm_web.web.f_int_numeroRegistrosGrilla) & samm_web.web.f_str_columnasGrilla(p_str_tabla, False, True, False), _
                        IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa(p_str_tabla), samm_web.web.f_str_empresaActual, "")
                        }
            Else
                'Para reportes, la columna ID ya esta incluida dentro de las columnas renderizadas en la grilla.
                If p_str_columnasGrilla.Contains("top") Or p_str_columnasGrilla.Contains("Top") Then
                    ' A column list that already mentions "top" is passed unchanged. Otherwise the
                    ' top prefix and "id," are added in front, so "[campo]" becomes "<top
                    ' prefix>id,[campo]".
                    args = {p_str_filtro, "", _
                    p_str_columnasGrilla, IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa(p_str_tabla), samm_web.web.f_str_empresaActual, "")}
                Else
                    args = {p_str_filtro, "", _
                        samm_logica.Aplicacion.f_str_topBusquedas("", samm_web.web.f_int_numeroRegistrosGrilla) & "id," & p_str_columnasGrilla, IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa(p_str_tabla), samm_web.web.f_str_empresaActual, "")}
                End If
            End If

            l_dtt_datosXtabla = CType(l_mif_buscar.Invoke(Nothing, args), DataTable)
        End If
        Return l_dtt_datosXtabla
    End Function

    ''' <summary>
    ''' Returns the session sort column name, or "" when it is unset or empty.
    ''' </summary>
    Public Function f_str_getcampoOrdenamiento() As String
        If Not Session.Item("samm_ordenamiento") Is Nothing AndAlso Session.Item("samm_ordenamiento") <> "" Then
            Return Session.Item("samm_ordenamiento")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the session group column name, or "" when it is unset or empty.
    ''' </summary>
    Public Function f_str_getcampoAgrupamiento() As String
        If Not Session.Item("samm_agrupamiento") Is Nothing AndAlso Session.Item("samm_agrupamiento") <> "" Then
            Return Session.Item("samm_agrupamiento")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Session-cached options for the current report win. Otherwise the default options are joined
    ''' as "code.text" with "|", cached and returned, so defaults (A, "Alpha") and (C, "Gamma") give
    ''' "A.Alpha|C.Gamma". When no option is a default, "" is returned and nothing is cached.
    ''' </summary>
    Public Function f_str_getopcionesReporte() As String
        If Not Session.Item("samm_opcionReporte_" & Request.QueryString("r")) Is Nothing AndAlso Session.Item("samm_opcionReporte_" & Request.QueryString("r")) <> "" Then
            Return Session.Item("samm_opcionReporte_" & Request.QueryString("r"))
        Else
            Dim dttOpciones As DataTable
            dttOpciones = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & f_str_valorNumerico(Request.QueryString("r")), "", "id, opcionReporte, opcionReporte_codigo,defecto", samm_web.web.f_str_empresaActual("rep_opcionReporte"))
            Dim opciones As String = ""
            For Each ro_opcion As DataRow In dttOpciones.Rows
                If CBool(ro_opcion("defecto")) Then
                    opciones = opciones & "|" & ro_opcion("opcionreporte_codigo") & "." & ro_opcion("opcionreporte")
                End If
            Next
            If opciones <> "" Then
                s_setopcionesReporte(opciones.Substring(1))
                Return opciones.Substring(1)
            Else
                Return ""
            End If

        End If
    End Function

    ''' <summary>
    ''' The session key includes the report id, so each report keeps its own option selection.
    ''' </summary>
    Public Sub s_setopcionesReporte(ByVal p_str_opcionesReporte As String)
        Session.Item("samm_opcionReporte_" & Request.QueryString("r")) = p_str_opcionesReporte
    End Sub

    ''' <summary>
    ''' Renders the current LocalReport as PDF with simple page headers. The response is cleared,
    ''' the bytes are written, and the response is ended, so no page output follows the file.
    ''' </summary>
    Private Sub s_exportarReportePDF()
        Dim deviceInfo As String = String.Empty
        Dim format As String = "PDF"
        Dim bytes() As Byte = Nothing
        Dim mimeType As String = String.Empty
        Dim encoding As String = String.Empty
        Dim warnings() As Microsoft.Reporting.WebForms.Warning = Nothing
        Dim streams() As String = Nothing
        deviceInfo = "<DeviceInfo><SimplePageHeaders>True</SimplePageHeaders><OutputFormat>PDF</OutputFormat></DeviceInfo>"
        bytes = rpvGrafica.LocalReport.Render( _
            format, deviceInfo, _
         format, encoding, mimeType, _
         streams, warnings)
        With HttpContext.Current
            .Response.Clear()
            .Response.ClearHeaders()
            .Response.ClearContent()
            .Response.Buffer = True
            .Response.ContentType = "application/pdf"
            'aqui se le asigna el nombre 
            .Response.AddHeader("Content-disposition", "filename=output.pdf")
            .Response.Flush()
            .Response.BinaryWrite(bytes)
            .Response.End()
        End With
    End Sub

    ''' <summary>
    ''' Renders the current report in the viewer's Excel format and writes it as "output.xls",
    ''' ending the response the same way as the PDF export.
    ''' </summary>
    Private Sub s_exportarReporteExcel()
        Dim reporte As New rep_reporte(CInt(Request.QueryString("r")), -1)

        Dim deviceInfo As String = String.Empty
        Dim format As String = "xls" 'Excel format
        Dim bytes() As Byte = Nothing
        Dim mimeType As String = String.Empty
        Dim encoding As String = String.Empty
        Dim warnings() As Microsoft.Reporting.WebForms.Warning = Nothing
        Dim streams() As String = Nothing

        ' Render the report

        bytes = rpvGrafica.LocalReport.Render(
            "EXCEL", deviceInfo, format, encoding, mimeType, _
         streams, warnings)
        With HttpContext.Current
            .Response.Clear()
            'inserto el tipo de contenido excel
            .Response.ContentType = "application/vnd.ms-excel"
            'aqui se le asigna el nombre 
            .Response.AddHeader("Content-disposition", "filename=output.xls")
            .Response.BinaryWrite(bytes)
            .Response.End()
        End With
    End Sub

    ''' <summary>
    ''' Renames every column in place to its grid resource text and returns the same table. Two
    ''' columns mapping to the same text would make the rename throw a duplicate-name error.
    ''' </summary>
    Private Function f_dtt_columnasConTextoRecurso(ByRef p_dtt As DataTable) As DataTable
        For i As Integer = 0 To p_dtt.Columns.Count - 1
            p_dtt.Columns(i).ColumnName = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", p_dtt.Columns(i).ColumnName)
        Next
        Return p_dtt
    End Function

    ''' <summary>
    ''' Hides the option label and list when the report has no options. Otherwise it binds them with
    ''' option codes as values and then ticks the items named in the stored option string.
    ''' </summary>
    Sub s_enlazarOpciones()
        Dim dttOpciones As DataTable
        dttOpciones = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & f_str_valorNumerico(Request.QueryString("r")), "", "id, opcionReporte, opcionReporte_codigo,defecto", samm_web.web.f_str_empresaActual("rep_opcionReporte"))
        If dttOpciones.Rows.Count = 0 Then
            lbl_opciones.Visible = False
            cblOpciones.Visible = False
        Else
            lbl_opciones.Visible = True
            cblOpciones.Visible = True
            cblOpciones.DataSource = dttOpciones
            cblOpciones.DataTextField = "opcionreporte"
            cblOpciones.DataValueField = "opcionreporte_codigo"
            cblOpciones.DataBind()

            Dim opciones As String
            opciones = f_str_getopcionesReporte()
            If opciones <> "" Then
                Dim l_str_opcion As String
                ' The saved value "-1" for "nothing selected" matches no item unless an option's
                ' code is "-1", so the list stays unticked.
                For Each l_str_opcion In opciones.Split(CType("|", Char))
                    If cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)) IsNot Nothing Then
                        cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)).Selected = True
                    End If
                Next
            Else
                Dim l_ro_opcion As DataRow
                For Each l_ro_opcion In dttOpciones.Rows
                    If CBool(l_ro_opcion("defecto")) Then
                        opciones = opciones & "|" & l_ro_opcion("opcionreporte_codigo") & "." & l_ro_opcion("opcionreporte")
                    End If
                Next
                If opciones <> "" Then
                    Dim l_str_opcion As String
                    s_setopcionesReporte(opciones.Substring(1))
                    For Each l_str_opcion In opciones.Split(CType("|", Char))
                        If cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)) IsNot Nothing Then
                            cblOpciones.Items.FindByValue(l_str_opcion.Split(CType(".", Char))(0)).Selected = True
                        End If
                    Next
                End If
            End If
        End If
    End Sub

#End Region

#Region "Eventos Control"

    ''' <summary>
    ''' Saves the ticked options for this report, then reloads rep_indicador.aspx with the same
    ''' query string so the report is rebuilt with them.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_setopcionesReporte(f_str_opciones())
        Response.Redirect("rep_indicador.aspx?" & f_str_parametrosURL())
    End Sub

    ''' <summary>
    ''' Joins the ticked items as "code.text|". When nothing is ticked it returns "-1", which is
    ''' non-empty, so f_str_getopcionesReporte will not fall back to the default options.
    ''' </summary>
    Private Function f_str_opciones() As String
        Dim retorno As String = ""
        Dim item As ListItem
        For Each item In cblOpciones.Items
            If item.Selected Then
                retorno = retorno & item.Value & "." & item.Text & "|"
            End If
        Next
        If retorno = "" Then
            Return "-1"
        Else
            Return retorno
        End If
    End Function

    ''' <summary>
    ''' m_dttV_datos is only set when a format report was built. For each table with image URLs,
    ''' every distinct URL's last path segment (for "a/b/c.png", "c.png") is passed to
    ''' s_eliminarFirma.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        If m_dttV_datos IsNot Nothing Then
            For Each dttDatos As DataTable In m_dttV_datos
                Dim dv As DataView = dttDatos.DefaultView
                If dttDatos.Columns.Contains("imgenURL") Then
                    For Each drow As DataRow In dv.ToTable(True, "imgenURL").Rows
                        samm_web.web.s_eliminarFirma(drow("imgenURL").ToString.Split(CType("/", Char))(drow.Item("imgenURL").ToString.Split(CType("/", Char)).Length - 1))
                    Next
                End If
                dv = Nothing
            Next
        End If
    End Sub

#End Region

End Class
