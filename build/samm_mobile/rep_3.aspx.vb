' Drives one step of a mobile technical-report flow, in which the user picks the failures that
' apply to a work order's equipment. The report id arrives in the query string as r. From it, each
' method finds the first scheduled-work row, then the order document, then the equipment and its
' catalogue family. On first load the page fills a check box list with that family's failures, or
' with every failure when the family has none, and ticks those already in the traceability data.
' Saving passes the ticked ids to f_str_guardarFallas and, from the accept button, moves on to
' rep_5 or rep_4.
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports capadatos.samm_datos
Imports reportes.samm_reportes
Imports samm_logica.Reporte

Partial Public Class mob_app_rep_3
    Inherits FormularioMobile
#Region "Propiedades de la clase"
    ''' <summary>
    ''' Exposes the request's profile cast to DefaultProfile; the cast throws if the configured
    ''' profile is of another type.
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    ''' <summary>
    ''' Returns the HttpApplication that is serving the current request.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "Eventos de la pagina"

    ''' <summary>
    ''' Controls are filled only on the first GET, and later postbacks rely on view state. With r=12
    ''' both labels and data load; with r=abc or no r, only the captions are set and the failure
    ''' list stays empty.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            s_inicializarControles()
            'validación parámetros operación
            If Me.Request.QueryString("r") <> "" AndAlso IsNumeric(Me.Request.QueryString("r")) Then
                s_cargarcontroles()
            End If
        End If
    End Sub

#End Region

#Region "Métodos"
    ''' <summary>
    ''' Inicializa los controles de la página
    ''' </summary>
    Private Sub s_inicializarControles()
        ' Ruta inicial
        HyperLink2.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        ' Captions come from the res_etiquetas_mobile resource, so they follow the resource's
        ' culture rather than fixed text.
        HyperLink1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        lbl_paso3.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso3")
        ' A colon is appended here because the resource text holds only the bare word.
        lbl_otT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") + ":"
        lbl_clienteT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") + ":"
    End Sub

    ''' <summary>
    ''' Fills the header with the order number and the client name, points the back link at rep_2,
    ''' then loads and ticks the failures.
    ''' </summary>
    Public Sub s_cargarcontroles()
        Dim ort_reporteTecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        'Se añade filtro para consultar únicamente las ots programadas
        Dim dttEnlace = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporteTecnico.a_int_id, "", "", f_str_empresaActual)

        ' Only the first programming row is used, and the code expects at least one to exist for
        ' the report. Its column name contains a dot and must match the query result exactly.
        Dim doc_documento_ot As New doc_documento_ot(CInt(dttEnlace.Rows(0)("id_documento.ot")), -1)

        ' Shows the order as prefix and number, so prefix OT with number 45 reads "OT - 45".
        lblOT.Text = doc_documento_ot.a_str_prefijo & " - " & doc_documento_ot.a_int_documento_numero
        lblCliente.Text = New ter_tercero(doc_documento_ot.a_int_id_tercero_cliente, -1).a_str_tercero

        ' The back link keeps the same r value, so the previous step reopens on the same report.
        HyperLink1.NavigateUrl = "rep_2.aspx?r=" & Request.QueryString("r")

        s_enlazarFallas()
    End Sub

    ''' <summary>
    ''' Carga las fallas de acuerdo a un equipo
    ''' </summary>
    Public Sub s_enlazarFallas()
        ' Repeats the report, programming and order lookups made by s_cargarcontroles, because
        ' this method receives nothing from it.
        Dim ort_reporteTecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        'Se añade filtro para consultar únicamente las ots programadas
        Dim dttEnlace = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporteTecnico.a_int_id, "", "", f_str_empresaActual)

        Dim doc_documento_ot As New doc_documento_ot(CInt(dttEnlace.Rows(0)("id_documento.ot")), -1)

        Dim equ_equipo As New equ_equipo(doc_documento_ot.a_int_id_equipo, -1)
        Dim catEquipo As New cat_catalogo_equipo(equ_equipo.a_int_id_catalogo_equipo, -1)
        ' Passing 1 selects the first-load branch of s_cargarfallas, which may switch to the full
        ' list and tick chb_fallas.
        s_cargarfallas(1, catEquipo.a_int_id_familia, False)
        s_marcarFallasReporte()
    End Sub

    ''' <summary>
    ''' Ticks each listed failure that the traceability data already links to this report.
    ''' </summary>
    Public Sub s_marcarFallasReporte()
        Dim int_reporte As Integer = 0
        ' A non-numeric r leaves int_reporte at 0, so the filter then asks for report 0.
        Integer.TryParse(Request.QueryString("r"), int_reporte)
        Dim dtt_fallas As DataTable = equ_trazabilidad.f_dttequ_trazabilidades("id_reporteTecnico=" & int_reporte & " and active=1 and dis_evento_id_falla>0", "", "dis_evento_id_falla as id_falla", f_str_empresaActual("ort_reporteTecnico_falla"))
        For Each row As DataRow In dtt_fallas.Rows
            ' Failures stored for the report but absent from the current list, as happens in the
            ' family-only view, are skipped without error.
            If cblFallas.Items.FindByValue(row("id_falla")) IsNot Nothing Then
                cblFallas.Items.FindByValue(row("id_falla")).Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Collects the programming row, its order and the traceability rows for this report, document
    ''' and equipment, then hands them to f_str_guardarFallas together with the ticked ids.
    ''' </summary>
    Public Sub s_guardarFallas(ByVal p_bol_redireccionar As Boolean)

        Dim ort_programacion As ort_programacion = Nothing
        Dim doc_orden_trabajo As doc_documento_ot = Nothing
        Dim dtt_trazabilidad As DataTable = Nothing
        Dim str_Resultado As String = ""
        Dim int_reporte As Integer = 0
        Integer.TryParse(Request.QueryString("r"), int_reporte)

        'Se añade filtro para buscar únicamente en las ots programadas
        Dim dttEnlace = ort_programacion.f_dttort_programaciones("id_reportetecnico=" & int_reporte, "", "id", f_str_empresaActual)
        If dttEnlace.Rows.Count > 0 Then
            ort_programacion = New ort_programacion(CInt(dttEnlace.Rows(0)("id")), f_int_usuarioActual)
        End If
        dttEnlace = Nothing
        doc_orden_trabajo = New doc_documento_ot(ort_programacion.a_int_id_documento_ot, f_int_usuarioActual)

        'Traemos la trazabilidad del equipo, de acuerdo con el reporte técnico y el documento.
        dtt_trazabilidad = equ_trazabilidad.f_dttequ_trazabilidades(" id_reporteTecnico=" & int_reporte & _
                                                                    " and id_documento= " & ort_programacion.a_int_id_documento_ot & _
                                                                    " and id_equipo=" & doc_orden_trabajo.a_int_id_equipo, _
                                                                    "", _
                                                                    "id,id_evento ", _
                                                                    f_str_empresaActual)

        ' f_intV_listaFallas is evaluated here, so the ids are the boxes ticked when this postback
        ' arrived.
        str_Resultado = f_str_guardarFallas(f_intV_listaFallas, ort_programacion, dtt_trazabilidad)

        If p_bol_redireccionar Then

            Dim ort_reporteTecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

            'Se añade filtro para buscar únicamente en ots programadas
            Dim dttEnlaceReporte = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporteTecnico.a_int_id, "", "", f_str_empresaActual)

            Dim equ_equipo As New equ_equipo(doc_orden_trabajo.a_int_id_equipo, -1)
            ' An order whose equipment loads with an id above zero goes to rep_5; otherwise it
            ' goes to rep_4. Response.Redirect ends the request, so nothing after it runs.
            If equ_equipo.a_int_id > 0 Then
                Response.Redirect("rep_5.aspx?r=" & Request.QueryString("r"))
            Else
                Response.Redirect("rep_4.aspx?r=" & Request.QueryString("r"))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Setea los valores de las fallas seleccionadas
    ''' </summary>
    Public Function f_intV_listaFallas() As Integer()
        ' Keeps the selected values in list order. Ticked items with values 7 and 9 out of 3, 7
        ' and 9 give {7, 9}.
        Dim lista As New ArrayList
        ' Esperamos que en esta nueva versión del checkboxlist ya no se reordenen los items selecionados...
        For Each item As ListItem In cblFallas.Items
            If item.Selected Then
                ' Values come from the id column bound in s_cargarfallas, so each one converts to
                ' an integer.
                lista.Add(CType(item.Value, Integer))
            End If
        Next
        Return CType(lista.ToArray(GetType(System.Int32)), Integer())
    End Function
#End Region

#Region "Eventos x Controles"

    ''' <summary>
    ''' Guarda las fallas en la trazabilidad
    ''' </summary>
    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        ' Saves the selection and then leaves the page.
        s_guardarFallas(True)


    End Sub

    ''' <summary>
    ''' Muestra todas las fallas y las instrucciones
    ''' </summary>
    Protected Sub chb_fallas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_fallas.CheckedChanged
        ' Saving comes first because rebinding the list replaces its items and drops their ticks.
        ' s_marcarFallasReporte then restores the ticks from what was just stored.
        s_guardarFallas(False)

        Dim ort_reporteTecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)

        'Se añade filtro para consultar únicamente las ots programadas
        Dim dttEnlace = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & ort_reporteTecnico.a_int_id, "", "", f_str_empresaActual)

        Dim doc_documento_ot As New doc_documento_ot(CInt(dttEnlace.Rows(0)("id_documento.ot")), -1)

        Dim equ_equipo As New equ_equipo(doc_documento_ot.a_int_id_equipo, -1)
        Dim catEquipo As New cat_catalogo_equipo(equ_equipo.a_int_id_catalogo_equipo, -1)
        ' Passing 0 makes chb_fallas decide the source. Ticked shows every failure; unticked shows
        ' only the equipment family's.
        s_cargarfallas(0, catEquipo.a_int_id_familia, chb_fallas.Checked)
        s_marcarFallasReporte()
    End Sub

    ''' <summary>
    ''' Carga las fallas
    ''' </summary>
    ''' <param name="p_int_inicial">1 si es la primera vez que carga</param>
    ''' <param name="p_int_familia">Familia del equipo</param>
    Private Sub s_cargarfallas(ByVal p_int_inicial As Integer, ByVal p_int_familia As Integer, ByVal p_bol_total As Boolean)
        ' On first load the family list is tried first. If it is empty, every failure is shown and
        ' chb_fallas is ticked so the check box matches what is displayed.
        If p_int_inicial = 1 Then
            With cblFallas
                ' Each item's text joins the failure and its type with " - ", and its value is the
                ' failure id.
                Dim dtt_fallas As DataTable = equ_falla.f_dttequ_fallas("id in (select id_falla from equ_familia_falla where active = 1 and  id_familia=" & p_int_familia & ")", _
                                                                 "", _
                                                                 "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", _
                                                                 f_str_empresaActual("equ_falla"))

                If dtt_fallas.Rows.Count > 0 Then
                    .DataSource = dtt_fallas
                    chb_fallas.Checked = False
                Else
                    dtt_fallas = equ_falla.f_dttequ_fallas("", _
                                                                 "", _
                                                                 "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", _
                                                                 f_str_empresaActual("equ_falla"))
                    .DataSource = dtt_fallas
                    chb_fallas.Checked = True
                End If

                ' The alias is Falla, and the lowercase name still matches because the bound field
                ' lookup ignores case. These field settings persist in view state, which is why
                ' the postback branch does not set them again.
                .DataTextField = "falla"
                .DataValueField = "id"
                .DataBind()
            End With

        Else
            If p_bol_total Then
                cblFallas.DataSource = equ_falla.f_dttequ_fallas("", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", f_str_empresaActual("equ_falla"))
            Else
                cblFallas.DataSource = equ_falla.f_dttequ_fallas("id in (select id_falla from equ_familia_falla where active = 1 and  id_familia=" & p_int_familia.ToString & ")", "", "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", f_str_empresaActual("equ_falla"))
            End If
        End If

        ' Binds whichever source the postback branch chose. In the first-load branch the list is
        ' bound once more to the same table.
        cblFallas.DataBind()
    End Sub
#End Region


End Class
