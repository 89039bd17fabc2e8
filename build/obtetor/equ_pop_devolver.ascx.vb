' Popup that records the return of loaned equipment. s_establecerParametro must run first: it
' reads "loanId|equipmentId", shows the loan's dates and fills the hour-meter grid with either
' that one piece of equipment or every active, unreturned piece on the loan, defaulting the return
' date to the loan's commitment date. On accept, ticked grid rows become an id/date/reading table,
' are validated against the loan dates and each equipment's hour meter, and are passed with the
' selected branch to the loan logic's return call. The loan id survives postbacks in ViewState;
' error text goes to lbl_mensaje and only an empty result raises the base accept event.
Imports System.Data
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web

Partial Class controles_equ_pop_devolver
    Inherits Componente

    Property a_int_idPrestamo() As Integer
        Get
            ' ViewState carries the loan id from the parameter call to the accept postback; before
            ' it is set, the Nothing value converts to 0.
            Return ViewState("a_int_idPrestamo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idPrestamo") = value
        End Set
    End Property


    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_devolver()
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        a_int_idPrestamo = p_str.Split("|")(0)
        ' Appending "|0" gives a default equipment id of 0: "15" yields loan 15 and equipment 0,
        ' while "15|8" yields equipment 8.
        a_int_idRegistro = (p_str & "|0").Split("|")(1)


        Dim prestamo As New equ_prestamo(a_int_idPrestamo, 1)
        lbl_fechaPrestamo_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_prestamo_fechaprestamo_ff") & ": " & prestamo.a_dat_fechaPrestamo_ff
        lbl_fechaCompromiso_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "equ_prestamo_fechacompromiso_ff") & ": " & prestamo.a_dat_fechaCompromiso_ff

        ' A positive equipment id shows only that equipment; otherwise all unreturned equipment on
        ' the loan is listed.
        If a_int_idRegistro > 0 Then
            s_enlazarEquipo()
        Else
            s_enlazarGrilla()
        End If
        CType(fec_fecha, samm_controles.fechaAvanzada).FechaSeleccionada = prestamo.a_dat_fechaCompromiso_ff


        'sucursal
        bus_sucursal.s_enlazar()

    End Sub

    Private Sub s_enlazarEquipo()
        Dim prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual)
        Dim eqpPrestados As DataTable = equ_prestamo_equipo.f_dttequ_prestamo_equipos("active=1 and id_prestamo=" & a_int_idPrestamo & " and id_equipo=" & a_int_idRegistro, , "fechaDevolucion_ff as fecha", f_str_empresaActual("equ_prestamo"))
        ' Equipment whose stored return date is later than 01/01/1900 has already been returned,
        ' so the grid is left unbound.
        If eqpPrestados.Rows(0)("fecha") > "01/01/1900" Then
            Exit Sub
        End If
        Dim dt As New DataTable
        Dim eqp As New equ_equipo(a_int_idRegistro, f_int_usuarioActual())

        dt.Columns.Add(New DataColumn("id"))
        dt.Columns.Add(New DataColumn("equipo"))
        dt.Columns.Add(New DataColumn("horometro"))
        dt.Columns.Add(New DataColumn("fecha"))
        dt.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))
        Dim dr As DataRow

        dr = dt.NewRow
        dr("id") = eqp.a_int_id
        dr("equipo") = eqp.a_str_equipo
        dr("horometro") = eqp.a_dbl_horometroActual
        ' The hour-meter flag is taken from the equipment's catalog entry.
        dr("manejaHorometro") = Equipo.f_bol_manejaHorometro(eqp.a_int_id_catalogo_equipo)
        dr("fecha") = prestamo.a_dat_fechaCompromiso_ff
        dt.Rows.Add(dr)


        grd_horometro.DataSource = dt
        grd_horometro.DataBind()
        Dim ftb_horometro As AjaxControlToolkit.FilteredTextBoxExtender
        For Each r As GridViewRow In grd_horometro.Rows
            ftb_horometro = r.FindControl("ftb_horometro")
            ' The filter's extra valid character is the current culture's currency decimal
            ' separator; a comma separator also wires the client pulsaNumero keypress handler.
            ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_horometro.ValidChars = "," Then
                CType(r.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next
    End Sub

    Private Sub s_enlazarGrilla()
        Dim prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual())
        Dim tbEquipos As New DataTable
        Dim ftb_horometro As AjaxControlToolkit.FilteredTextBoxExtender

        ' fechaDevolucion_ff=0 keeps only unreturned equipment, and the commitment date is
        ' selected as a constant column so every row starts with the same date.
        tbEquipos = equ_prestamo_equipo.f_dttequ_prestamo_equipos("id_prestamo=" & a_int_idPrestamo & " and active=1 and fechaDevolucion_ff=0", , "id_equipo as id,equ_equipo_equipo as equipo,equ_equipo_horometroActual as horometro,[equ_equipo_id_catalogo.equipo] as id_catalogo," & Idae.f_str_fechaBD_hora(prestamo.a_dat_fechaCompromiso_ff) & " as fecha", f_str_empresaActual("equ_prestamo"))
        tbEquipos.Columns.Add(New DataColumn("manejaHorometro", GetType(Boolean)))

        Dim catEquipo As cat_catalogo_equipo
        For Each drw As DataRow In tbEquipos.Rows
            ' Each row loads its catalog entry to copy the hour-meter flag; AcceptChanges leaves
            ' the row marked unchanged after the edit.
            catEquipo = New cat_catalogo_equipo(drw("id_catalogo"), f_int_usuarioActual)
            drw("manejaHorometro") = catEquipo.a_bol_manejaHorometro
            drw.AcceptChanges()
        Next

        grd_horometro.DataSource = tbEquipos
        grd_horometro.DataBind()
        For Each r As GridViewRow In grd_horometro.Rows
            ftb_horometro = r.FindControl("ftb_horometro")
            ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_horometro.ValidChars = "," Then
                CType(r.FindControl("txt_horometro"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next
        ' The header checkbox is wired only when rows exist; it passes the grid's client id and
        ' row count to habilitarTodos to toggle every row.
        If grd_horometro.Rows.Count > 0 Then
            CType(grd_horometro.HeaderRow.FindControl("chb_habilitar"), CheckBox).Attributes("onclick") = "javascript:habilitarTodos(this,'" & grd_horometro.ClientID & "'," & grd_horometro.Rows.Count & ")"
        End If
    End Sub


    Private Sub s_devolver()

        Dim tError As String = ""
        Dim prestamo As New equ_prestamo(a_int_idPrestamo, f_int_usuarioActual)
        ' Only rows whose checkbox is ticked reach validation and the return call.
        Dim dtt_horometro As DataTable = f_dtt_grillaATabla()
        ' tError is empty at this point, so the appended result is just the validation message.
        tError &= f_str_validarFechaYHorometro(dtt_horometro, prestamo, tError)


        If tError = "" Then
            ' The return runs only after validation passes; its result is treated as an error
            ' message, empty meaning success.
            tError = samm_logica.prestamo.f_str_devolver(prestamo, bus_sucursal.ValorSeleccionado(), dtt_horometro, f_str_empresaActual("equ_prestamo"), f_str_licencia(True), f_int_usuarioActual)
        End If
        lbl_mensaje.Text = tError

        If tError = "" Then
            ' Raised with command name "devolver" and argument True, after which the message label
            ' is cleared.
            MyBase.OnAceptar(New CommandEventArgs("devolver", True))
            lbl_mensaje.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' verifica que la fecha sea mayor al prestamo,menor o igual a la fecha actual y el horometro valido
    ''' </summary>
    Public Function f_str_validarFechaYHorometro(ByVal p_dtt_horometro As DataTable, ByVal p_prestamo As equ_prestamo, ByVal t_error As String) As String
        ' Rows are checked in order and the first failure returns at once: the date must be after
        ' the loan date and not in the future, and the reading must exist and pass
        ' Equipo.f_str_horometroValido. With a loan dated 10 March, a return on 12 March passes
        ' the date checks and goes on to the reading check.
        For Each r As DataRow In p_dtt_horometro.Rows
            If r("fecha") <= p_prestamo.a_dat_fechaPrestamo_ff Then
                t_error &= f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaInvalida_devolucion")
                Return t_error
            ElseIf r("fecha") > Now Then
                t_error &= f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaInvalida_devolucion_futuro")
                Return t_error
            ElseIf IsDBNull(r("horometro")) Then
                t_error &= f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                Return t_error
            Else
                ' This assigns rather than appends, so a passing row leaves t_error as that
                ' check's empty result; a failing reading returns the check's text followed by the
                ' generic invalid-reading message.
                t_error = Equipo.f_str_horometroValido(r("horometro"), r("id"), r("fecha"))
                If t_error <> "" Then
                    t_error &= f_str_textoDesdeArchivoRecurso("res_mensajes", "horometroInvalido")
                    Return t_error
                End If
            End If
        Next

        Return t_error
    End Function


    ''' <summary>
    ''' One row per ticked grid row, each stamped with the single date picked in fec_fecha, so every
    ''' equipment returned together shares one return date.
    ''' </summary>
    Private Function f_dtt_grillaATabla() As DataTable
        Dim dtt As New DataTable
        dtt.Columns.Add(New DataColumn("id"))
        dtt.Columns.Add(New DataColumn("fecha"))
        dtt.Columns.Add(New DataColumn("horometro", GetType(Double)))

        Dim chb_habilitar As CheckBox
        Dim drw As DataRow
        For Each row As GridViewRow In grd_horometro.Rows
            chb_habilitar = row.FindControl("chb_habilitar")
            If chb_habilitar.Checked Then
                drw = dtt.NewRow
                drw("id") = CInt(CType(row.FindControl("lbl_id"), Label).Text)
                drw("fecha") = CType(fec_fecha, samm_controles.fechaAvanzada).FechaSeleccionada
                ' An empty or non-numeric reading is left empty and reported by the validation.
                Dim dbl_horometro As Double
                If Double.TryParse(CType(row.FindControl("txt_horometro"), TextBox).Text, dbl_horometro) Then
                    drw("horometro") = dbl_horometro
                End If
                dtt.Rows.Add(drw)
            End If

        Next
        Return dtt
    End Function
End Class
