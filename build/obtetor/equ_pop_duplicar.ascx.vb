' Popup control that duplicates the selected equipment under a new serial. The host passes the
' equipment id through s_establecerParametro, which clears the serial and enables the accept
' button only for a positive id. The click then asks Equipo.f_str_duplicarEquipo for the copy and
' reports success to the host through OnAceptar.
Imports samm_web
Imports samm_logica

Partial Class controles_equ_pop_duplicar
    Inherits Componente


    Public Property m_int_idEquipo() As Integer
        Get
            ' Until an id is stored this entry is Nothing, which converts to 0, so the control
            ' then counts as having no selection.
            Return ViewState("m_int_idEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idEquipo") = value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        MyBase.s_establecerParametro(p_str)

        m_int_idEquipo = p_str
        txtSerial.Text = ""
        If m_int_idEquipo > 0 Then
            btiAceptar.Enabled = True
            lblMensaje.Text = ""
        Else
            btiAceptar.Enabled = False
            lblMensaje.Text = Resources.res_mensajes.noHaySeleccion
        End If

    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        Dim rsm_mensajes As System.Resources.ResourceManager
        rsm_mensajes = New System.Resources.ResourceManager("Resources.res_mensajes", System.Reflection.Assembly.Load("App_GlobalResources"))

        Dim str_resultado As String
        str_resultado = Equipo.f_str_duplicarEquipo(m_int_idEquipo, txtSerial.Text, f_int_usuarioActual(), f_str_empresaActual("equ_equipo"), f_str_licencia(True))
        ' An empty or numeric result counts as success, and the numeric value becomes the argument
        ' of the guardarregistro command.
        If str_resultado = "" Or IsNumeric(str_resultado) Then

            If lblMensaje.Text = "" Then lblMensaje.Text = rsm_mensajes.GetString("actualizacionSatisfactoria")
            lblMensaje.Text = ""
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("guardarregistro", str_resultado))
        Else
            ' Any other result is used as a resource key; an unknown key leaves the label empty,
            ' so the next line shows the raw text.
            lblMensaje.Text = rsm_mensajes.GetString(str_resultado)

            If lblMensaje.Text = "" Then lblMensaje.Text = str_resultado
        End If

    End Sub

End Class
