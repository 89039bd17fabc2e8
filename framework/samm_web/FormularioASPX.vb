Imports samm_controles

Namespace samm_web

    ''' <summary>
    ''' Base de las páginas con sesión: exige el ingreso, ofrece la ventana emergente de la página (la que la
    ''' página asigna o, si no asigna ninguna, una que crea y recuerda en el campo oculto hdd_popup de la
    ''' maestra) y algunas utilidades de grilla y del API.
    ''' </summary>
    Public Class FormularioASPX
        Inherits Page

        Private Const c_str_popup As String = "pop_formulario"
        Private m_obj_popup As controles_general_popup

        Public Property popup As controles_general_popup
            Get
                If m_obj_popup Is Nothing Then m_obj_popup = f_pop_crear()
                Return m_obj_popup
            End Get
            Set(ByVal value As controles_general_popup)
                m_obj_popup = value
            End Set
        End Property

        Protected Overrides Sub OnPreInit(ByVal e As EventArgs)
            If web.f_int_usuarioActual() = 0 Then FormsAuthentication.RedirectToLoginPage()
            MyBase.OnPreInit(e)
        End Sub

        ''' <summary>Si en la petición anterior se creó el popup de la página, se vuelve a crear antes de leer su estado.</summary>
        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            MyBase.OnInit(e)
            Dim l_hdd As HiddenField = f_hdd_popup()
            If IsPostBack AndAlso l_hdd IsNot Nothing AndAlso Request.Form(l_hdd.UniqueID) = c_str_popup AndAlso m_obj_popup Is Nothing Then m_obj_popup = f_pop_crear()
        End Sub

        Private Function f_hdd_popup() As HiddenField
            Return If(Master Is Nothing, Nothing, TryCast(Master.FindControl("hdd_popup"), HiddenField))
        End Function

        Private Function f_pop_crear() As controles_general_popup
            If Form Is Nothing Then Return Nothing
            Dim l_obj As controles_general_popup = CType(LoadControl("~/controles/general/popup.ascx"), controles_general_popup)
            l_obj.ID = c_str_popup
            Form.Controls.Add(l_obj)
            Dim l_obj_maestra As MasterPage = TryCast(Master, MasterPage)
            If l_obj_maestra IsNot Nothing Then l_obj_maestra.s_establecerHiddenPOPUP(c_str_popup)
            Return l_obj
        End Function

        ''' <summary>Quita la selección de la grilla principal.</summary>
        Public Sub s_removerSeleccionGrilla(ByVal p_gri As controles_grilla)
            If p_gri Is Nothing Then Return
            p_gri.a_int_indiceSeleccionado = -1
            p_gri.a_int_valorSeleccionado = -1
        End Sub

        ''' <summary>Habilita los botones de la página según los permisos del perfil; cada página pone los suyos.</summary>
        Public Overridable Sub s_inicializarBotones()
        End Sub

        ''' <summary>Token, URL y usuario del API de la aplicación (gen_config tokenAPI y urlAPI; el usuario actual).</summary>
        Public Sub s_obtenerConfiguracionApiBasic(ByRef p_str_token As String, ByRef p_str_url As String, ByRef p_str_usuario As String)
            Dim l_str_eid As String = web.f_str_empresaActual("gen_config")
            p_str_token = web.f_str_parametroGeneral("tokenAPI", "general", l_str_eid)
            p_str_url = web.f_str_parametroGeneral("urlAPI", "general", l_str_eid)
            Dim l_int_usuario As Integer = web.f_int_usuarioActual()
            p_str_usuario = If(l_int_usuario = 0, "", New capadatos.samm_datos.seg_usuario(l_int_usuario, l_int_usuario).a_str_usuario)
        End Sub

        Public Shared Function f_str_empresaActual(Optional ByVal p_str_tabla As String = "") As String
            Return web.f_str_empresaActual(p_str_tabla)
        End Function
    End Class

End Namespace

Namespace interfaces

    ''' <summary>La base de las páginas de interfaces con sistemas externos: la misma FormularioASPX.</summary>
    Public Class FormularioASPX
        Inherits samm_web.FormularioASPX
    End Class

End Namespace
