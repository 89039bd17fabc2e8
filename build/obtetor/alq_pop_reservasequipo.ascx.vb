' Shows, for one equipment item within one rental, a label about its other rental and a grid of
' its reservations. s_establecerParametro splits an "equipo|alquiler" string into ViewState-backed
' ids and calls s_consultarmovimientos, which fetches both results from factory-provided objects
' and binds the grid.
Imports capadatos
Imports System.Web.UI.WebControls
Imports samcore
Partial Class controles_alq_pop_reservasequipo
    Inherits Componente

    Private Property a_int_equipo() As Integer
        Get
            Return CInt(ViewState("a_int_equipo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_equipo") = value
        End Set
    End Property
    Private Property a_int_alquiler() As Integer
        Get
            Return CInt(ViewState("a_int_alquiler"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Obtained from the configuration factory when the control instance is created.
    ''' </summary>
    Private t_obj_config As IConfiguracion = FabricaConfiguracion.f_obj_obtenerconfiguracion
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' A string with no "|" makes the second index throw, so both parts are required.
        Me.a_int_equipo = p_str.Split("|")(0)
        Me.a_int_alquiler = p_str.Split("|")(1)
        s_consultarmovimientos()

    End Sub
    Protected Sub s_consultarmovimientos()
        ' The label joins the resource message with the text returned for this equipment and
        ' rental, passing the fixed date #1/1/1900#.
        lbl_alquilado.Text = Aplicacion.f_str_textoRecurso("res_mensajes", "equipoenalquiler") + ": " + FabricaDespacho.f_obj_despacho.f_str_equipoAlquiladoOtroAlquiler(a_int_equipo, a_int_alquiler, #1/1/1900#)
        Dim l_dtt_consultamovimientos As DataTable = t_obj_config.f_dtt_equiposEnReservas(a_int_equipo, a_int_alquiler)
        For Each l_obj_columna As DataControlField In grv_reservas.Columns
            If l_obj_columna.HeaderText.Contains(",") Then
                l_obj_columna.HeaderText = Aplicacion.f_str_textoRecurso(l_obj_columna.HeaderText.Split(",")(0), l_obj_columna.HeaderText.Split(",")(1))
            End If
        Next

        grv_reservas.DataSource = l_dtt_consultamovimientos
        grv_reservas.DataBind()


    End Sub

End Class
