Imports samm_controles

Namespace samm_web

    ''' <summary>
    ''' Base de los controles de usuario que se enlazan a un registro y viven en una ventana emergente o en
    ''' una pestaña: id del registro, parámetro del popup, permisos del perfil y el evento aceptar.
    ''' </summary>
    Public Class Componente
        Inherits UserControl

        ''' <summary>Al aceptar, el popup que lo contiene se cierra.</summary>
        Protected m_bln_cerrarAlAceptar As Boolean = False
        Private m_obj_pop As controles_general_popup
        Private m_obj_popPropio As controles_general_popup
        Private m_obj_seg As samm_logica.Seguridad

        Public Event aceptar(ByVal sender As Object, ByVal e As CommandEventArgs)

        Public Property a_int_idRegistro As Integer
            Get
                Return CInt(If(ViewState("a_int_idRegistro"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistro") = value
            End Set
        End Property

        ''' <summary>El popup que lo contiene; si no está en uno, el de la página, y si tampoco, uno propio que guarda el parámetro en este control.</summary>
        Public Property a_obj_pop As controles_general_popup
            Get
                If m_obj_pop Is Nothing Then m_obj_pop = f_pop_contenedor()
                If m_obj_pop Is Nothing Then
                    If m_obj_popPropio Is Nothing Then
                        m_obj_popPropio = New controles_general_popup
                        m_obj_popPropio.a_str_parametro = CStr(If(ViewState("a_str_parametroPop"), ""))
                    End If
                    Return m_obj_popPropio
                End If
                Return m_obj_pop
            End Get
            Set(ByVal value As controles_general_popup)
                m_obj_pop = value
            End Set
        End Property

        ''' <summary>Permisos del perfil del usuario actual.</summary>
        Public Property a_obj_seg As samm_logica.Seguridad
            Get
                If m_obj_seg Is Nothing Then
                    m_obj_seg = New samm_logica.Seguridad
                    m_obj_seg.s_setPermisos(web.f_str_rolActual())
                End If
                Return m_obj_seg
            End Get
            Set(ByVal value As samm_logica.Seguridad)
                m_obj_seg = value
            End Set
        End Property

        Protected ReadOnly Property Profile As Global.System.Web.Profile.DefaultProfile
            Get
                Return CType(Context.Profile, Global.System.Web.Profile.DefaultProfile)
            End Get
        End Property

        Protected ReadOnly Property ApplicationInstance As HttpApplication
            Get
                Return Context.ApplicationInstance
            End Get
        End Property

        Public Overridable Sub s_enlazar(ByVal p_int_id As Integer)
            a_int_idRegistro = p_int_id
        End Sub

        Public Overridable Sub s_establecerParametro(ByVal p_str_parametro As String)
            a_obj_pop.a_str_parametro = p_str_parametro
        End Sub

        ''' <summary>El perfil puede hacer la acción; p_bln_recargar vuelve a leer los permisos del perfil.</summary>
        Public Function f_bln_validarPermiso(ByVal p_str_funcionalidad As String, ByVal p_str_accion As String, Optional ByVal p_bln_recargar As Boolean = False) As Boolean
            If p_bln_recargar Then m_obj_seg = Nothing
            Return a_obj_seg.f_bln_tienePermiso(p_str_funcionalidad, p_str_accion)
        End Function

        Public Sub OnAceptar(ByVal e As CommandEventArgs)
            OnAceptar(Me, e)
        End Sub

        ''' <summary>Avisa a quien lo aloja y al popup que lo contiene (que se cierra si m_bln_cerrarAlAceptar).</summary>
        Public Sub OnAceptar(ByVal sender As Object, ByVal e As CommandEventArgs)
            RaiseEvent aceptar(sender, e)
            Dim l_obj_pop As controles_general_popup = f_pop_contenedor()
            If l_obj_pop IsNot Nothing Then l_obj_pop.s_aceptar(sender, e, m_bln_cerrarAlAceptar)
        End Sub

        Private Function f_pop_contenedor() As controles_general_popup
            Dim l_ctl As Control = Parent
            While l_ctl IsNot Nothing
                If TypeOf l_ctl Is controles_general_popup Then Return CType(l_ctl, controles_general_popup)
                l_ctl = l_ctl.Parent
            End While
            Return Nothing
        End Function

        Protected Overrides Function SaveViewState() As Object
            If m_obj_popPropio IsNot Nothing Then ViewState("a_str_parametroPop") = m_obj_popPropio.a_str_parametro
            Return MyBase.SaveViewState()
        End Function
    End Class

End Namespace
