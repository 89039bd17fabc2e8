' Serves step two of a technical report on mobile devices: it shows the report's scheduled
' activities with their end times, lets the user edit those times, saves them and moves on to
' rep_3.aspx. The query-string value "r" (the report id) is the shared state that every method
' reads. On the first request the labels are set and, on Android, a signing link is built; when
' "r" is numeric, the work-order header and the grid are also loaded. On accept, the grid rows are
' turned into a table of hours and saved against the earliest past technical-stop entry of the
' report.
Imports System.Data
Imports samm_web
Imports capaDatos.samm_datos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization

Partial Class mob_app_rep_2
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setup runs only on the first request, so times typed into the grid survive the postback
        ' that btnAceptar causes.
        If Page.IsPostBack = False Then

            s_inicializarControles()
            If Request.QueryString("r") <> "" AndAlso IsNumeric(Request.QueryString("r")) Then
                s_cargarcontroles()
            End If
        End If
    End Sub
    Private Sub s_inicializarControles()
        Dim seguridad As New Seguridad
        HyperLink2.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        HyperLink1.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        lbl_paso2.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso2")
        lbl_otT.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_clienteT.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        btnAceptar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "btn_aceptar")


        ' Permissions for the current role are loaded here so that the toolbar permission check
        ' below can be answered.
        seguridad.s_setPermisos(CInt(web.f_str_rolActual()))
        If Request.ServerVariables("HTTP_USER_AGENT").Contains("Android") Then

            If Request.QueryString("r") <> "" AndAlso IsNumeric(Request.QueryString("r")) AndAlso seguridad.f_bol_tienePermisoEnBarraHerramientas(CInt(web.f_str_rolActual()), "ort_reporteTecnico", "firmar") Then


                ' The intent carries three extras: S.par joins the report id, the table name, the
                ' site and the user with pipes; S.reg is this page's URL; and S.det is the
                ' pipe-joined summary from f_str_detalleReporteTecnico.
                Dim enlace As String = "intent://signing-app.example/firmar#Intent;scheme=http;package=com.example.sammfirma;S.par=" & Request.QueryString("r") & "|ort_reportetecnico|" & web.f_str_sitioWeb() & "|" & web.f_int_usuarioActual() & ";S.reg=" & HttpContext.Current.Request.Url.AbsoluteUri & ";S.det=" & f_str_detalleReporteTecnico(CInt(Request.QueryString("r"))) & ";end;"
                lbl_firmar.Text = "<a  class='lnk_barraHerramientas' href='" & System.Web.HttpUtility.HtmlAttributeEncode(enlace) & "' >" & samm_logica.Aplicacion.f_str_textoRecurso("res_etiquetas", "firmar") & "</a>"
                lbl_firmar.Enabled = True
            Else
                ' Without permission or a numeric report id the link stays visible but disabled. On other devices it is
                ' hidden.
                lbl_firmar.Enabled = False
            End If
        Else
            lbl_firmar.Visible = False
        End If
    End Sub

    Public Sub s_cargarcontroles()
        Dim reporte_tecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        Dim programacion As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & reporte_tecnico.a_int_id, "", "", web.f_str_empresaActual())
        ' Takes the work order from the first scheduling row, so the report must have at least one
        ' scheduling row.
        Dim OT As New doc_documento_ot(CInt(programacion.Rows(0).Item("id_documento.ot")), -1)
        lblOT.Text = OT.a_str_prefijo & " - " & OT.a_int_documento_numero
        lblCliente.Text = New ter_tercero(OT.a_int_id_tercero_cliente, -1).a_str_tercero

        ' The back link returns to step one of the same report.
        HyperLink1.NavigateUrl = "rep_1.aspx?r=" & Request.QueryString("r")
        s_cargarGrilla()
    End Sub


    Private Sub s_cargarGrilla()
        ' Rows are ordered by user, then by start. hasta_h is the start plus duracion hours,
        ' converted with style 108 to varchar(5), which gives hh:mm.
        Dim wtabla As DataTable = ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & CInt(Request.QueryString("r")), "id_usuario,desde_fh", "id,[id_catalogo.actividad],desde_fh,[cat_catalogo.actividad_catalogo.actividad],duracion,seg_usuario_nombre,[cat_catalogo.actividad_duracionestimada] as duracionestimada_actividad,id_usuario, CONVERT(varchar(5),(dateadd(second,(duracion*3600),desde_fh)),108)  as 'hasta_h'", web.f_str_empresaActual("ort_programacion"))
        Dim i As Integer = 0
        Dim wusuario As Integer = 0
        ' Keeps only the first user's rows. With users 7, 7, 9, 9, row 0 sets wusuario to 7, row 1
        ' matches, and row 2 differs, so it is removed and wusuario becomes -1. Every later row
        ' then differs from -1 and is removed too. i does not advance on a removal because the
        ' next row shifts into index i.
        While i < wtabla.Rows.Count
            If wusuario <> wtabla.Rows(i).Item("id_usuario") Then
                If i > 0 Then
                    wusuario = -1
                    wtabla.Rows.Remove(wtabla.Rows(i))
                Else
                    wusuario = CInt(wtabla.Rows(i).Item("id_usuario"))
                    i = i + 1
                End If
            Else
                i = i + 1
            End If
        End While

        With grvTiempos
            ' The keys id and id_catalogo.actividad are read back per row by f_dtt_GrillaATabla.
            .DataKeyNames = New String() {"id", "id_catalogo.actividad"}
            .DataSource = wtabla
            .DataBind()
        End With

    End Sub


    Public Sub s_guardarTiempos()

        Dim reporte_tecnico As New ort_reporteTecnico(CInt(Request.QueryString("r")), web.f_int_usuarioActual())

        ' Limits the search to technical-stop entries of this report whose start has passed. The
        ' top 1 over desde_fh in ascending order picks the earliest of them.
        Dim filtro As String = "desde_fh<getdate() and id_tipoProgramacion=" & samm_logica.Programacion.enumTipoProgramacion.Parada_Tecnica & " and [id_reporteTecnico]=" & reporte_tecnico.a_int_id
        Dim programacion As DataTable = ort_programacion.f_dttort_programaciones(filtro, "desde_fh", "top 1 id,desde_fh,duracion", web.f_str_empresaActual("ort_programacion"))

        ' When no such entry exists, nothing is saved and no message is shown.
        If programacion.Rows.Count > 0 Then

            Dim mensaje As String = samm_logica.Reporte.f_str_guardarTiempos(New ort_programacion(CInt(programacion.Rows(0).Item("id")), web.f_int_usuarioActual()), f_dtt_GrillaATabla(), CDate(programacion.Rows(0).Item("desde_fh")), web.f_int_usuarioActual(), web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True), True)
            ' An empty message from f_str_guardarTiempos means the save succeeded, and only then
            ' does the page advance to step three.
            If mensaje <> "" Then
                lbl_mensaje.Text = mensaje
            Else
                Response.Redirect("rep_3.aspx?r=" & reporte_tecnico.a_int_id)
            End If
        End If

    End Sub

    Public Function f_dtt_GrillaATabla() As DataTable
        Dim tabla As DataTable

        Dim fila As DataRow
        Dim wtxt_tiempo As TextBox = Nothing
        tabla = New DataTable
        tabla.Columns.Add("id")
        tabla.Columns.Add("cantidad")
        tabla.Columns.Add("id_catalogoActividad")
        tabla.Columns.Add("hasta_h")
        ' Cell 0 holds the row's start date and time, and txtCantidad holds the entered end time.
        ' For example, a start of 08:00 and an entered 10:30 on the same day give 150 minutes, so
        ' cantidad is 2.5 hours and hasta_h is that day at 10:30. An end time earlier than the
        ' start gives a negative quantity.
        For Each registro As GridViewRow In grvTiempos.Rows
            wtxt_tiempo = CType(registro.Cells(1).FindControl("txtCantidad"), TextBox)
            fila = tabla.NewRow
            fila.Item("id") = grvTiempos.DataKeys(registro.RowIndex).Item("id")
            fila.Item("id_catalogoActividad") = grvTiempos.DataKeys(registro.RowIndex).Item("id_catalogo.actividad")
            ' CDate parses with the current culture, so the date is rebuilt in dd/MM/yyyy form
            ' before the entered time is appended.
            fila.Item("hasta_h") = CDate(CDate(registro.Cells(0).Text).ToString("dd/MM/yyyy") & " " & wtxt_tiempo.Text)

            fila.Item("cantidad") = (CDate(CDate(registro.Cells(0).Text).ToString("dd/MM/yyyy") & " " & wtxt_tiempo.Text) - CDate(registro.Cells(0).Text)).TotalMinutes / 60
            tabla.Rows.Add(fila)
        Next
        f_dtt_GrillaATabla = tabla

    End Function
    Protected Sub grvTiempos_RowDataBound(sender As Object, e As GridViewRowEventArgs) Handles grvTiempos.RowDataBound
        Dim indice As Integer
        ' A header text of the form "file,key" is replaced by the resource text it names. Headers
        ' without a comma are left as they are.
        If e.Row.RowType = DataControlRowType.Header Then
            For indice = 0 To e.Row.Cells.Count - 1
                If e.Row.Cells(indice).Text.Contains(",") Then
                    e.Row.Cells(indice).Text = web.f_str_textoDesdeArchivoRecurso(e.Row.Cells(indice).Text.Split(","c)(0), e.Row.Cells(indice).Text.Split(","c)(1))
                End If
            Next

        End If
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim txt_tiempo As TextBox = CType(e.Row.FindControl("txtCantidad"), TextBox)
            ' Key presses in each time box are filtered by pulsaNumero, which is given the current
            ' culture's decimal separator.
            txt_tiempo.Attributes("onKeyPress") = "javascript: return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"

        End If
    End Sub


    Public Sub s_quitarActividad()

    End Sub
    Protected Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        s_guardarTiempos()
    End Sub
    ''' <summary>
    ''' Builds four pipe-separated parts: the comma list of work-order labels for rows whose ot is
    ''' above zero, the trabajos text of the first row, the earliest start, and the total duration.
    ''' The last two are computed over all active rows rather than the filtered view, and Rows(0)
    ''' requires at least one active row.
    ''' </summary>
    Private Function f_str_detalleReporteTecnico(ByVal p_int_id As Integer) As String

        Dim wstr_detalle As String = ""

        Dim programacion As DataTable = ort_programacion.f_dttort_programaciones("active=1 and id_reportetecnico=" & p_int_id,
                                                                                 "desde_fh asc ",
                                                                                 "ort_reportetecnico_trabajos as trabajos,[id_documento.ot] as ot,doc_documento_ot_prefijo+'-'+cast(doc_documento_ot_documento_numero as varchar(50)) as documento , desde_fh as inicio,  duracion",
                                                                                 "")

        programacion.DefaultView.RowFilter = "ot>0"

        wstr_detalle = samm_logica.Miscelanea.f_str_campoToComas(programacion.DefaultView.ToTable, "documento", ",")
        wstr_detalle = wstr_detalle & "|" & programacion.Rows(0).Item("trabajos")
        wstr_detalle = wstr_detalle & "|" & programacion.Compute("min(inicio)", "1=1")
        wstr_detalle = wstr_detalle & "|" & programacion.Compute("sum(duracion)", "1=1")


        f_str_detalleReporteTecnico = wstr_detalle

    End Function
End Class
