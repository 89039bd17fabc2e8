Imports samm_controles
Imports samm_logica

Namespace samm_web

    ''' <summary>
    ''' Base de los formularios (.ascx) que una página con grilla carga al lado de ella: estado del
    ''' formulario, registro seleccionado, permisos de crear/editar/buscar y el aviso de recargar la grilla.
    ''' </summary>
    Public Class formularioASCX
        Inherits UserControl

        Private m_obj_popup As controles_general_popup

        ''' <summary>Pide a la página que vuelva a enlazar su grilla (CommandName "guardarRegistro", "ActualizaGrilla" …).</summary>
        Public Event ActualizaGrilla(ByVal sender As Object, ByVal e As CommandEventArgs)

        Private Function f_obj_estado(ByVal p_str_clave As String, ByVal p_obj_defecto As Object) As Object
            Return If(ViewState(p_str_clave), p_obj_defecto)
        End Function

        Public Property a_enu_estadoFormulario As enu_estadoFormulario
            Get
                Return CType(f_obj_estado("a_enu_estadoFormulario", enu_estadoFormulario.edicion), enu_estadoFormulario)
            End Get
            Set(ByVal value As enu_estadoFormulario)
                ' formNuevo abre el formulario en sinregistro: es el formulario de un registro nuevo (si el perfil puede crear).
                If value = enu_estadoFormulario.sinregistro AndAlso a_bln_puedeCrear Then value = enu_estadoFormulario.creacion
                ViewState("a_enu_estadoFormulario") = value
                s_cambiarEstadoControles()
            End Set
        End Property

        Public Property a_int_idRegistroSeleccionado As Integer
            Get
                Return CInt(f_obj_estado("a_int_idRegistroSeleccionado", 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistroSeleccionado") = value
            End Set
        End Property

        Public Property a_int_idRegistroDuplicar As Integer
            Get
                Return CInt(f_obj_estado("a_int_idRegistroDuplicar", 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("a_int_idRegistroDuplicar") = value
            End Set
        End Property

        Public Property a_str_uid As String
            Get
                Return CStr(f_obj_estado("a_str_uid", ""))
            End Get
            Set(ByVal value As String)
                ViewState("a_str_uid") = value
            End Set
        End Property

        Public Property a_bln_puedeBuscar As Boolean
            Get
                Return CBool(f_obj_estado("a_bln_puedeBuscar", True))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bln_puedeBuscar") = value
            End Set
        End Property

        Public Property a_bln_puedeCrear As Boolean
            Get
                Return CBool(f_obj_estado("a_bln_puedeCrear", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bln_puedeCrear") = value
            End Set
        End Property

        Public Property a_bln_puedeEditar As Boolean
            Get
                Return CBool(f_obj_estado("a_bln_puedeEditar", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("a_bln_puedeEditar") = value
            End Set
        End Property

        ''' <summary>El popup del formulario: el que se le asigna o el de la página.</summary>
        Public Property popup As controles_general_popup
            Get
                If m_obj_popup Is Nothing AndAlso TypeOf Page Is FormularioASPX Then m_obj_popup = CType(Page, FormularioASPX).popup
                Return m_obj_popup
            End Get
            Set(ByVal value As controles_general_popup)
                m_obj_popup = value
            End Set
        End Property

        ''' <summary>Filtro SQL de la búsqueda que arma el formulario en estado de búsqueda.</summary>
        Public Overridable Function f_str_obtenerFiltro() As String
            Return ""
        End Function

        ''' <summary>
        ''' Habilita los campos en edición y búsqueda; en consulta los deja de sólo lectura. Los validadores sólo valen en
        ''' edición (buscar no exige campos). Corre cada vez que cambia el estado.
        ''' </summary>
        Protected Overridable Sub s_cambiarEstadoControles()
            s_habilitar(Me, a_enu_estadoFormulario = enu_estadoFormulario.edicion OrElse a_enu_estadoFormulario = enu_estadoFormulario.busqueda, a_enu_estadoFormulario = enu_estadoFormulario.edicion)
        End Sub

        Private Shared Sub s_habilitar(ByVal p_ctl As Control, ByVal p_bln As Boolean, ByVal p_bln_validar As Boolean)
            For Each l_ctl As Control In p_ctl.Controls
                If TypeOf l_ctl Is TextBox Then
                    CType(l_ctl, TextBox).ReadOnly = Not p_bln
                ElseIf TypeOf l_ctl Is ListControl OrElse TypeOf l_ctl Is CheckBox Then
                    CType(l_ctl, WebControl).Enabled = p_bln
                ElseIf TypeOf l_ctl Is BaseValidator Then
                    CType(l_ctl, BaseValidator).Enabled = p_bln_validar
                End If
                If Not TypeOf l_ctl Is UserControl Then s_habilitar(l_ctl, p_bln, p_bln_validar)
            Next
        End Sub

        ''' <summary>Deja vacíos los campos del formulario.</summary>
        Public Overridable Sub s_limpiarControles()
            s_limpiar(Me)
        End Sub

        Private Shared Sub s_limpiar(ByVal p_ctl As Control)
            For Each l_ctl As Control In p_ctl.Controls
                If TypeOf l_ctl Is TextBox Then
                    CType(l_ctl, TextBox).Text = ""
                ElseIf TypeOf l_ctl Is ListControl Then
                    CType(l_ctl, ListControl).ClearSelection()
                ElseIf TypeOf l_ctl Is CheckBox Then
                    CType(l_ctl, CheckBox).Checked = False
                ElseIf TypeOf l_ctl Is HiddenField Then
                    CType(l_ctl, HiddenField).Value = ""
                End If
                s_limpiar(l_ctl)
            Next
        End Sub

        Public Sub OnActualizaGrilla(ByVal e As CommandEventArgs)
            RaiseEvent ActualizaGrilla(Me, e)
        End Sub

        ''' <summary>Pone el foco en el control del cliente dado (también en devoluciones parciales).</summary>
        Public Sub SetFocus(ByVal p_str_clientId As String)
            Dim l_obj_sm As ScriptManager = ScriptManager.GetCurrent(Page)
            If l_obj_sm IsNot Nothing Then
                l_obj_sm.SetFocus(p_str_clientId)
            Else
                Page.SetFocus(p_str_clientId)
            End If
        End Sub
    End Class

End Namespace
