' Code-behind for a user control that shows and edits the time entries logged against one
' technical report and work order. s_enlazar is the entry point: it loads the entries into
' grvTiempos with one row per activity, applies the edit permissions, and fills each row's end
' time from its start plus its duration. The add, save and delete actions call the business layer
' and then rebind. Between postbacks, the programming id, the loaded objects and the reference
' dates are kept in ViewState. A delete is a two-step flow: RowDeleting stores the row index and
' opens a confirmation, and pop_tiempos_aceptar then performs the removal.
Imports System.Data
Imports capadatos.samm_datos
Imports capadatos.registro_datos
Imports capadatos.consultaDatos
Imports System.Web.UI.WebControls
Imports samm_web
Imports samm_controles
Imports System.Globalization

Partial Class controles_ort_inc_tiempos
    Inherits formularioASCX

#Region "Propiedades"
    ''' <summary>
    ''' Id of the programming entry whose report and work order are shown; a value of 0 or less
    ''' makes s_enlazatiempos skip loading. CInt of an unset ViewState entry gives 0.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return CInt(ViewState("m_int_programacion"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_programacion") = value
        End Set
    End Property
    ''' <summary>
    ''' Base date passed to the save when this control is not hosted inside the container with ID
    ''' "inc_equipo".
    ''' </summary>
    Public Property m_dat_fechaSeleccionada() As Date
        Get
            Return CDate(ViewState("m_dat_fechaSeleccionada"))
        End Get
        Set(ByVal value As Date)
            ViewState("m_dat_fechaSeleccionada") = value
        End Set
    End Property
    ''' <summary>
    ''' Report loaded by s_enlazatiempos; it is read by the permission check and by the
    ''' duplicate-activity query, so both rely on a prior bind.
    ''' </summary>
    Private Property m_obj_reporte() As ort_reporteTecnico
        Get
            Return CType(ViewState("m_obj_reporte"), ort_reporteTecnico)
        End Get
        Set(ByVal value As ort_reporteTecnico)
            ViewState("m_obj_reporte") = value
        End Set
    End Property
    Private Property m_obj_programacion() As ort_programacion
        Get
            Return CType(ViewState("m_obj_programacion"), ort_programacion)
        End Get
        Set(ByVal value As ort_programacion)
            ViewState("m_obj_programacion") = value
        End Set
    End Property
    ''' <summary>
    ''' Start date of the first fetched time entry; because the query sorts by desde_fh ascending,
    ''' this is the earliest start. It is used as the base date when adding, removing or saving from
    ''' "inc_equipo".
    ''' </summary>
    Public Property m_dat_fechafinal() As Date
        Get
            Return CDate(ViewState("m_dat_fechafinal"))
        End Get
        Set(ByVal value As Date)
            ViewState("m_dat_fechafinal") = value
        End Set
    End Property
#End Region

#Region "Métodos públicos"
    ''' <summary>
    ''' The popup is assigned before binding so that the base form handles confirmations through
    ''' pop_tiempos.
    ''' </summary>
    Public Sub s_enlazar()
        popup = pop_tiempos

        s_enlazatiempos()
        ' Must run after s_enlazatiempos, because its permission result overrides the enabled
        ' state that the bind set from the company check.
        s_cambiarEstadoControlesTiempos()
        s_enlazarHasta()

    End Sub
    ''' <summary>
    ''' Loads the active entries of the report and work order, keeps one row per distinct activity,
    ''' binds them to grvTiempos and prepares the activity picker and the client scripts for extra
    ''' time.
    ''' </summary>
    Private Sub s_enlazatiempos()
        Dim lo_obj_programacion As ort_programacion = Nothing 'objeto de programacion
        Dim lo_dtt_tiempos As DataTable 'datatable que almacena las programaciones
        Dim li_int_tempario As Integer = 0
        Dim ll_dtt_otro As New DataTable  'datatable donde se inserta la información que se muestra
        Dim ls_str_activiad As String = "" 'string que se usa para almacenar las actividades que se muestran
        Dim lb_bol_activada As Boolean = False 'variable que almacena si una actividad ya se ha mostrado o no
        Dim li_int_filas As Integer = 0 'variable que almacena el número de filas del datatable de programación
        Dim lo_dtt_array As DataTable = Nothing 'datatable que almacena información a mostrar
        Dim ld_int_actividad As Integer 'variable que almacena el id del catalogoActividad
        Dim lo_dtr_fila As DataRow 'datarow donde se almacenan las filas del datatable a mostrar

        txt_masTiempo.Text = String.Empty
        chb_agregarTiempo.Checked = False

        'Si la empresa actual del usuario no es de hoja, se deshabilitan los botones que permiten hacer cambios
        imbGuardarTiempos.Enabled = web.f_bln_empresaActualEsHoja()
        bti_agregarActividad.Enabled = imbGuardarTiempos.Enabled

        ' lo_dtt_tiempos stays Nothing when there is no programming id, so the grid keeps whatever
        ' it was last bound to.
        If m_int_programacion > 0 Then
            lo_obj_programacion = New ort_programacion(m_int_programacion, web.f_int_usuarioActual())
            m_obj_programacion = lo_obj_programacion
            m_obj_reporte = New ort_reporteTecnico(lo_obj_programacion.a_int_id_reporteTecnico, web.f_int_usuarioActual())
            ' Rows are ordered by start, then by user; the column list aliases the estimated
            ' duration and selects id_usuario for later per-user handling.
            lo_dtt_tiempos = ort_programacion.f_dttort_programaciones(" active=1 and  id_reporteTecnico=" & lo_obj_programacion.a_int_id_reporteTecnico & " and [id_documento.ot]=" & lo_obj_programacion.a_int_id_documento_ot, "desde_fh asc,id_usuario", "id,[id_catalogo.actividad],desde_fh,[cat_catalogo.actividad_catalogo.actividad],duracion,seg_usuario_nombre,[cat_catalogo.actividad_duracionestimada] as duracionestimada_actividad,id_usuario", web.f_str_empresaActual("ort_programacion"))
        End If

        ' The copied schema includes the added hasta_h column, so the display table has every
        ' fetched column plus that empty end-time column.
        If Not lo_dtt_tiempos Is Nothing Then
            lo_dtt_tiempos.Columns.Add("hasta_h", GetType(Date))

            For Each lo_col As DataColumn In lo_dtt_tiempos.Columns
                ll_dtt_otro.Columns.Add(lo_col.ColumnName, lo_col.DataType)
            Next
        End If

        'Ciclo que permite obtener las actividades y cargarlas en el datatable a mostrar
        If Not lo_dtt_tiempos Is Nothing AndAlso lo_dtt_tiempos.Rows.Count > 0 Then
            'Ciclo que recorre las actividades
            While Not li_int_filas >= lo_dtt_tiempos.Rows.Count
                'Variable datatable que permite obtener las actividades en cada usuario
                Dim ll_dtv_busqueda As New DataView(lo_dtt_tiempos)
                ll_dtv_busqueda.RowStateFilter = DataViewRowState.CurrentRows
                'Ciclo que verifica si la actividad en el datatable ya ha sido previamente almacenada
                For Each ls_int_arreglo As String In ls_str_activiad.Split(",")
                    ' Scans the comma list of activity ids already placed in the display table;
                    ' the empty entry after the trailing comma is skipped.
                    If Not ls_int_arreglo = "" AndAlso CInt(ls_int_arreglo) = CInt(lo_dtt_tiempos.Rows(li_int_filas)("id_catalogo.actividad")) Then
                        lb_bol_activada = True
                    End If
                Next

                'si la actividad no está almacenada se entra al ciclo que realizará la suma de tiempos
                If Not lb_bol_activada Then
                    ' The filter keeps table order, so index 0 is the earliest entry of that
                    ' activity. Example: rows with activities 5, 7, 5 produce display rows for 5
                    ' (first row) and 7 only.
                    ll_dtv_busqueda.RowFilter = "[id_catalogo.actividad]='" & lo_dtt_tiempos.Rows(li_int_filas)("id_catalogo.actividad").ToString() & "'"
                    'Variable que identifica a cada fila del datatable para hacer un recorrido
                    'Se recorre encontrando todas las filas que cumplen la condición 
                    For i = 0 To ll_dtv_busqueda.ToTable().Rows.Count - 1
                        'se valida si es la primera ya que ella será la base para agregarle tiempo a los demás
                        If i = 0 Then
                            'Se crea un nuevo datarow al cual se le cargará todo lo que se ha obtenido anteriormente 
                            'Y se crea la fila a mostrar
                            ll_dtt_otro.Rows.Add(ll_dtt_otro.NewRow())
                            For Each lo_dtc_colummna As DataColumn In ll_dtv_busqueda.ToTable().Columns
                                ' The activity id is appended once for each column copied, so the
                                ' list holds repeats; the membership check gives the same result
                                ' either way.
                                ll_dtt_otro.Rows(ll_dtt_otro.Rows.Count - 1)(lo_dtc_colummna.ColumnName) = ll_dtv_busqueda.ToTable().Rows(i)(lo_dtc_colummna.ColumnName)
                                'Se almacena la actividad ya procesada
                                ls_str_activiad &= lo_dtt_tiempos.Rows(li_int_filas)("id_catalogo.actividad") & ","
                            Next
                        End If
                    Next
                Else
                    lb_bol_activada = False
                End If

                'Se elimina el datatable que se usó para el proceso pero se almacena la siguiente fila para continuar recorriendo la lista
                ll_dtv_busqueda = Nothing
                ' Every source row is visited, but only the first row of each activity produces
                ' output.
                li_int_filas += 1
            End While

            'Se cargan los datos en la grilla a mostrar
            With grvTiempos
                ' Both keys are read back by s_asociarTempario and f_dtt_GrillaATabla through
                ' DataKeys.
                .DataKeyNames = {"id", "id_catalogo.actividad"}
                .DataSource = ll_dtt_otro
                .DataBind()

                m_dat_fechafinal = CDate(lo_dtt_tiempos.Rows(0)("desde_fh"))
            End With

            ' With a single row left, its delete button is hidden, so the grid cannot be emptied
            ' from here.
            If grvTiempos.Rows.Count = 1 Then
                grvTiempos.Rows(0).FindControl("bti_Eliminar").Visible = False
            End If
        End If
        'Se cargan las actividades a las que se le asignará tiempo
        If Not lo_obj_programacion Is Nothing Then
            ' Points the activity picker at the same report and work order so that new activities
            ' attach to them.
            Ort_actividades2.a_int_idReporte = lo_obj_programacion.a_int_id_reporteTecnico
            Ort_actividades2.a_int_idOt = lo_obj_programacion.a_int_id_documento_ot
            Ort_actividades2.a_bol_ocultarBoton = True
            Ort_actividades2.a_bol_tab = True
            Ort_actividades2.s_enlazar(lo_obj_programacion.a_int_id_reporteTecnico)
        End If

        s_asociarTempario()

        'Se cambia la pantalla para que esté en blanco el campo de agregar tiempo
        txt_masTiempo.Style.Item("display") = IIf(chb_agregarTiempo.Checked, "", "none")
        ' The checkbox was just cleared, so the extra-time field starts hidden and its validator
        ' disabled; the onclick script below toggles both together on the client.
        If chb_agregarTiempo.Checked = False Then rfv_masTiempo.Enabled = False

        'Se agrega la funcionalidad para que ocurra un cambio en la pantalla de acuerdo al cambio de estado del checkbox
        chb_agregarTiempo.Attributes("onclick") = "javascript:if(document.getElementById('" & chb_agregarTiempo.ClientID & "').checked){document.getElementById('" & txt_masTiempo.ClientID & "').style.display='';document.getElementById('" & rfv_masTiempo.ClientID & "').enabled=true;document.getElementById('" & rfv_masTiempo.ClientID & "').style.display=''}else{document.getElementById('" & txt_masTiempo.ClientID & "').style.display='none';document.getElementById('" & rfv_masTiempo.ClientID & "').enabled=false;document.getElementById('" & rfv_masTiempo.ClientID & "').style.display='none'}"
        ' Restricts typing to numbers, passing the culture's currency decimal separator.
        txt_masTiempo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
    End Sub
    ''' <summary>
    ''' For each row, sets the end-time picker to start plus duration in hours, and locks the
    ''' quantity box. Example: start 08:00 with duration 1.5 gives 09:30.
    ''' </summary>
    Public Sub s_enlazarHasta()
        Dim li_int_funcionario As Integer = 0
        For Each gvr_fila As GridViewRow In grvTiempos.Rows
            Dim lo_obj_programacion As New ort_programacion(CInt((CType(gvr_fila.FindControl("lblID"), Label)).Text), -1)
            Dim ls_str_clientIDCantidad As String = gvr_fila.FindControl("txtCantidad").ClientID
            CType(gvr_fila.FindControl("txtCantidad"), TextBox).Enabled = False
            Dim ls_str_proximaFecha As String = lo_obj_programacion.a_dat_desde_fh.AddHours(lo_obj_programacion.a_dbl_duracion)
            CType(gvr_fila.FindControl("txtHasta"), fechaAvanzada).FechaSeleccionada = ls_str_proximaFecha

            'Se obtienen los ClientID de los controles de hora para cargar el evento que permitirá programar la función que lo actualizará
            Dim ls_str_clientIDHora As String = CType(gvr_fila.FindControl("txtHasta"), fechaAvanzada).ClientIDHora
            ' The client script receives the start as unpadded hour:minute (08:05 becomes "8:5")
            ' together with the ids of the hour field and the quantity box, so the quantity
            ' follows edits to the end hour.
            CType(gvr_fila.FindControl("txtHasta"), fechaAvanzada).onTxtHoraChange = "javascript:calcularFechaFinDesdeDuracionTiempo('" & lo_obj_programacion.a_dat_desde_fh.Hour & ":" & lo_obj_programacion.a_dat_desde_fh.Minute & "','" & ls_str_clientIDHora & "','" & ls_str_clientIDCantidad & "');"
        Next
    End Sub
    ''' <summary>
    ''' Adds the picked activities only if none of them already has an entry on this report;
    ''' otherwise it shows the repeated-activities message.
    ''' </summary>
    Public Sub s_agregarActividades()
        Dim ls_str_mensaje As String = ""
        Dim ld_dbl_masTiempo As Double = 0
        If f_bol_actividadesFueronReportadas(Ort_actividades2.valorSeleccionado) = False Then

            If chb_agregarTiempo.Checked Then
                ' Non-numeric input with the box checked counts as 1 hour; when the box is
                ' unchecked, 0 is sent.
                ld_dbl_masTiempo = If(IsNumeric(txt_masTiempo.Text), CDbl(txt_masTiempo.Text), 1)
            End If

            ls_str_mensaje = samm_logica.Reporte.f_str_agregarActividades(m_obj_programacion, Ort_actividades2.valorSeleccionado, chb_agregarTiempo.Checked, ld_dbl_masTiempo, m_dat_fechafinal, web.f_int_usuarioActual, web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True))
            lblMensajeTiempos.Text = ls_str_mensaje
            ' Clears the selection and rebinds the picker and grid so that the new entries appear.
            Ort_actividades2.valorSeleccionado = 0
            Ort_actividades2.s_enlazar(Ort_actividades2.a_int_idReporte)
            s_enlazatiempos()
        Else
            lblMensajeTiempos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "actividadesRepetidas")
        End If
    End Sub
    ''' <summary>
    ''' Shows the adjusted standard time for each row's activity; a result of -1 leaves the label as
    ''' rendered.
    ''' </summary>
    Public Sub s_asociarTempario()
        For Each row_one As GridViewRow In grvTiempos.Rows
            Dim ld_dbl_temparioTropicalizado As Double = samm_logica.Catalogo.f_dbl_tiempoTropicalizado(grvTiempos.DataKeys(row_one.RowIndex).Item("id_catalogo.actividad"), web.f_str_empresaActual("cat_detalleTempario"))
            If Not ld_dbl_temparioTropicalizado = -1 Then
                CType(row_one.FindControl("lblTempario"), Label).Text = CStr(ld_dbl_temparioTropicalizado)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Recomputes start and end times down the grid, chaining each entry to the end of the previous
    ''' one for the same user. lb_bln_valido is never set to False, so the result is True whenever
    ''' the loop completes; a non-numeric quantity makes CDbl throw.
    ''' </summary>
    Public Function f_bln_validarHorarios() As Boolean
        Dim lo_prgProgramacion As ort_programacion
        Dim lb_bln_valido As Boolean = True
        Dim ld_dat_fechaFinal As New Date
        Dim li_int_usuario As Integer = 0

        For Each gvr_fila As GridViewRow In grvTiempos.Rows

            lo_prgProgramacion = New ort_programacion(CInt(CType(gvr_fila.FindControl("lblID"), Label).Text), -1)
            lo_prgProgramacion.a_dbl_duracion = CDbl(CType(gvr_fila.FindControl("txtCantidad"), TextBox).Text)

            ' A change of user from the previous row restarts the chain, so that row keeps its
            ' stored start.
            If Not lo_prgProgramacion.a_int_id_usuario = li_int_usuario Then
                li_int_usuario = lo_prgProgramacion.a_int_id_usuario
                ld_dat_fechaFinal = System.DateTime.MinValue
            End If

            ' Example: user 3 starts at 08:00 for 2 h; the next row for user 3 is moved to 10:00
            ' and, with 1 h, ends at 11:00.
            If Not ld_dat_fechaFinal = System.DateTime.MinValue Then
                lo_prgProgramacion.a_dat_desde_fh = ld_dat_fechaFinal
            End If

            ld_dat_fechaFinal = lo_prgProgramacion.a_dat_desde_fh.AddHours(lo_prgProgramacion.a_dbl_duracion)
        Next

        Return lb_bln_valido
    End Function
    ''' <summary>
    ''' Sends the grid contents to the business layer; the base date depends on which container
    ''' hosts the control.
    ''' </summary>
    Public Sub s_guardarTiempos()
        Dim ld_dtt_temps As DataTable = f_dtt_GrillaATabla()
        If Me.NamingContainer.ID = "inc_equipo" Then
            samm_logica.Reporte.f_str_guardarTiempos(m_obj_programacion, ld_dtt_temps, m_dat_fechafinal, web.f_int_usuarioActual(), web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True), False)
        Else
            samm_logica.Reporte.f_str_guardarTiempos(m_obj_programacion, ld_dtt_temps, m_dat_fechaSeleccionada, web.f_int_usuarioActual(), web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True), False)

        End If

    End Sub
    ''' <summary>
    ''' Captures the grid as an untyped table (id, quantity, activity id, end time as "HH:mm"),
    ''' which is shared by the save and remove calls.
    ''' </summary>
    Public Function f_dtt_GrillaATabla() As DataTable
        Dim ld_dtt_temps As New DataTable
        ld_dtt_temps.Columns.Add("id")
        ld_dtt_temps.Columns.Add("cantidad")
        ld_dtt_temps.Columns.Add("id_catalogoActividad")
        ld_dtt_temps.Columns.Add("hasta_h")
        Dim ld_dbl_temp As Double
        Dim ld_dat_temp As Date
        Dim ld_dtr_temps As DataRow
        Dim ls_str_cantidadTmp As String = ""

        For Each ld_grv_fila As GridViewRow In grvTiempos.Rows
            ld_dtr_temps = ld_dtt_temps.NewRow()
            ld_dtr_temps("id") = grvTiempos.DataKeys(ld_grv_fila.RowIndex).Item("id")
            ld_dtr_temps("id_catalogoActividad") = grvTiempos.DataKeys(ld_grv_fila.RowIndex).Item("id_catalogo.actividad")
            ls_str_cantidadTmp = CType(ld_grv_fila.FindControl("txtCantidad"), TextBox).Text
            ' Non-numeric quantities are stored as 0 rather than raising an error.
            If IsNumeric(ls_str_cantidadTmp) Then
                ld_dtr_temps("cantidad") = CDbl(ls_str_cantidadTmp)
            Else
                ld_dtr_temps("cantidad") = 0
            End If
            ld_dat_temp = CType(ld_grv_fila.FindControl("txtHasta"), fechaAvanzada).FechaSeleccionada
            ' Pads the hour and minute to two digits; for example, 9:05 becomes "09:05".
            ld_dtr_temps("hasta_h") = IIf(ld_dat_temp.Hour.ToString.Length = 1, "0" & ld_dat_temp.Hour.ToString, ld_dat_temp.Hour.ToString) & ":" & IIf(ld_dat_temp.Minute.ToString.Length = 1, "0" & ld_dat_temp.Minute.ToString, ld_dat_temp.Minute.ToString)
            ld_dtt_temps.Rows.Add(ld_dtr_temps)
        Next
        Return ld_dtt_temps
    End Function
    Public Sub s_quitarActividad()
        Dim ls_str_mensaje As String = ""
        ' SelectedIndex was set by RowDeleting before the confirmation, so it identifies the row
        ' chosen for removal.
        ls_str_mensaje = samm_logica.Reporte.f_str_quitarActividad(m_obj_programacion, f_dtt_GrillaATabla(), grvTiempos.SelectedIndex, m_dat_fechafinal, web.f_int_usuarioActual(), web.f_str_empresaActual("ort_programacion"), web.f_str_licencia(True))
        lblMensajeTiempos.Text = ls_str_mensaje
        s_enlazar()
    End Sub
#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' When a report is loaded, its reporting permission decides the enabled state of every editing
    ''' control, including the activity picker. With no report, the earlier company-based state
    ''' remains.
    ''' </summary>
    Private Sub s_cambiarEstadoControlesTiempos()
        If Not m_obj_reporte Is Nothing Then
            Dim lb_bol_editar As Boolean = samm_logica.Reporte.f_bol_puedereportar(m_obj_reporte.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual)

            bti_agregarActividad.Enabled = lb_bol_editar
            grvTiempos.Enabled = lb_bol_editar
            imbGuardarTiempos.Enabled = lb_bol_editar

            Ort_actividades2.s_establecerBloqueo(lb_bol_editar)
            chb_agregarTiempo.Enabled = lb_bol_editar
        End If
    End Sub
    ''' <summary>
    ''' Parses the picker value, for example "5@a|7@b" into "5,7", and reports whether the report
    ''' already has any entry for those activities. The query has no active filter, so inactive
    ''' entries also count. Parts that do not parse become 0.
    ''' </summary>
    Private Function f_bol_actividadesFueronReportadas(ByVal p_str_actividades As String) As Boolean
        Dim ls_str_actividades As String = ""
        For Each ls_str_actividad As String In p_str_actividades.Split("|")
            Dim li_int_idActividad As Integer = 0
            Integer.TryParse(ls_str_actividad.Split("@")(0), li_int_idActividad)
            ls_str_actividades &= "," & li_int_idActividad
        Next
        ' Drops the leading comma added before the first id.
        ls_str_actividades = ls_str_actividades.Substring(1)

        Dim ld_dtt_tiempos As DataTable = ort_programacion.f_dttort_programaciones("[id_catalogo.actividad] in (" & ls_str_actividades & ") and id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "[id_catalogo.actividad]", web.f_str_empresaActual("ort_programacion"))
        Return CBool(ld_dtt_tiempos.Rows.Count > 0)
    End Function
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Translates the "hasta" header through resources and limits each quantity box to numeric
    ''' keystrokes.
    ''' </summary>
    Protected Sub grvTiempos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grvTiempos.RowDataBound
        If e.Row.RowType = DataControlRowType.Header Then
            For Each lo_dtc_celda As TableCell In e.Row.Cells
                If lo_dtc_celda.Text = "hasta" Then
                    lo_dtc_celda.Text = web.f_str_textoDesdeArchivoRecurso("res_nombreColumna", "hasta")
                End If
            Next
        End If
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim lo_txt_cantidad As TextBox = CType(e.Row.FindControl("txtCantidad"), TextBox)
            ' Uses the number decimal separator, whereas the extra-time box uses the currency one.
            lo_txt_cantidad.Attributes("onkeypress") = "javascript: return pulsaNumero(event,this.id,false,false,'" & CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"
        End If
    End Sub
    ''' <summary>
    ''' No row is deleted here; the row index is stored and a confirmation popup is shown instead.
    ''' </summary>
    Protected Sub grvTiempos_RowDeleting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles grvTiempos.RowDeleting
        grvTiempos.SelectedIndex = e.RowIndex

        With pop_tiempos
            .a_str_titulo = Resources.res_controles.eliminar
            .a_str_control = ""
            .a_bol_mostrarSAMM = True
            ' The text before the bar is the same key that pop_tiempos_aceptar matches as its
            ' CommandArgument.
            .a_str_parametro = "eliminarAct|" & Resources.res_mensajes.confirmarEliminacion
            .a_bol_visible = True
        End With
    End Sub
    ''' <summary>
    ''' Runs the removal only for a confirmed "eliminarAct" command; other commands are ignored.
    ''' </summary>
    Protected Sub pop_tiempos_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles pop_tiempos.aceptar
        With CType(e, CommandEventArgs)
            Select Case .CommandName
                Case "aceptarConfirmar"
                    Select Case .CommandArgument
                        'opción válida para eliminar actividad
                        Case "eliminarAct"
                            s_quitarActividad()
                    End Select
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Rebinding after the save reloads the stored values and recomputes the end times.
    ''' </summary>
    Protected Sub imbGuardarTiempos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardarTiempos.Click
        s_guardarTiempos()
        s_enlazar()
    End Sub
    ''' <summary>
    ''' s_agregarActividades already rebinds the grid; the following s_enlazar call also refreshes
    ''' the permissions and end times.
    ''' </summary>
    Protected Sub bti_agregarActividad_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregarActividad.Click
        'Verifica que se halla seleccionado una actividad
        If Not Ort_actividades2.valorSeleccionado = "" Then
            s_agregarActividades()
            s_enlazar()
        End If
    End Sub

#End Region

End Class
