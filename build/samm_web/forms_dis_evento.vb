Imports samm_controles

''' <summary>
''' La página de disponibilidad del equipo (forms/dis/evento.aspx?e=&lt;equipo&gt;&amp;fec=&lt;dd/MM/yyyy&gt;, a la que enlazan
''' las variables de la orden de trabajo): el turno de producción del equipo en la fecha (016 pop_turnos).
''' </summary>
Public Class forms_dis_evento
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents bus_equipo As controles_busquedaAvanzada
    Protected WithEvents fec_fecha As controles_general_fechaAvanzada
    Protected WithEvents bti_ver As controles.BotonImagen
    Protected WithEvents tur_turno As obtetor.controles_cnt_pop_turnos
    Protected WithEvents popInterno As controles_general_popup

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        popup = popInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If IsPostBack Then Return
        bus_equipo.s_enlazar()
        fec_fecha.FechaSeleccionada = Today
        Dim l_dat As Date
        If Date.TryParseExact(Request.QueryString("fec"), "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, l_dat) Then fec_fecha.FechaSeleccionada = l_dat
        If Val(Request.QueryString("e")) > 0 Then
            bus_equipo.ValorSeleccionado = CInt(Val(Request.QueryString("e")))
            s_mostrarTurno()
        Else
            tur_turno.Visible = False
        End If
    End Sub

    Protected Sub bti_ver_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_ver.Click
        s_mostrarTurno()
    End Sub

    ''' <summary>El turno del equipo elegido en la fecha elegida (hoy si no hay).</summary>
    Private Sub s_mostrarTurno()
        tur_turno.Visible = bus_equipo.ValorSeleccionado > 0
        If Not tur_turno.Visible Then Return
        tur_turno.s_limpiarControles()
        tur_turno.s_establecerFecha(If(fec_fecha.FechaSeleccionada = Date.MinValue, Today, fec_fecha.FechaSeleccionada.Date))
        tur_turno.s_establecerParametro(CStr(bus_equipo.ValorSeleccionado))
    End Sub
End Class
