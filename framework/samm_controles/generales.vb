Imports samm_web

''' <summary>Globo de ayuda de las maestras: el div que muestra s_mostrarBocadillo.</summary>
Public Class controles_general_bocadillo
    Inherits obtetor.controles_general_bocadillo
End Class

Namespace samm_controles

    ''' <summary>Muestra los mensajes de error de la página.</summary>
    Public Class controles_general_error
        Inherits UserControl
        Protected WithEvents lbl_error As Label

        Public Sub s_mostrarError(ByVal p_str_mensaje As String)
            lbl_error.Text = p_str_mensaje
            lbl_error.Visible = p_str_mensaje <> ""
        End Sub
    End Class

    ''' <summary>Cabecera: usuario y empresa actuales, enlaces a inicio, cambio de clave y salida.</summary>
    Public Class controles_general_cabecera
        Inherits UserControl
        Protected WithEvents lbl_usuario As Label
        Protected WithEvents lbl_empresa As Label
        Protected WithEvents hpl_inicio As HyperLink
        Protected WithEvents hpl_cambiarClave As HyperLink
        Protected WithEvents hpl_salir As HyperLink

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            Dim l_int_usuario As Integer = web.f_int_usuarioActual()
            If l_int_usuario > 0 Then lbl_usuario.Text = New capadatos.samm_datos.seg_usuario(l_int_usuario, l_int_usuario).a_str_nombre
            lbl_empresa.Text = web.f_str_empresaActual()
            hpl_inicio.NavigateUrl = "~/"
            hpl_inicio.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "inicio")
            hpl_cambiarClave.NavigateUrl = "~/forms/general/cambiarClave.aspx"
            hpl_cambiarClave.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "cambiarClave")
            hpl_salir.NavigateUrl = "~/forms/publica/logout.aspx"
            hpl_salir.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "salir")
        End Sub
    End Class

    ''' <summary>Menú: las pantallas (gui_funcionalidad de tipo Ventana con url; las pestañas no la tienen) que el perfil del usuario tiene asignadas.</summary>
    Public Class controles_general_menuFinal
        Inherits UserControl
        Protected WithEvents rpt_menu As Repeater

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            If IsPostBack Then Return
            Dim l_int_perfil As Integer
            Integer.TryParse(web.f_str_rolActual(), l_int_perfil)
            rpt_menu.DataSource = capadatos.Idae.f_dtt_consultar("select gui_funcionalidad_nombre as nombre, gui_funcionalidad_url as url from view_seg_perfil_funcionalidad where id_perfil = @p0 and gui_funcionalidad_id_tipoFuncionalidad = @p1 and gui_funcionalidad_url <> '' and active = 1 order by gui_funcionalidad_orden, gui_funcionalidad_nombre", l_int_perfil, CInt(samm_logica.enu_tipoFuncionalidad.Ventana))
            rpt_menu.DataBind()
        End Sub
    End Class

End Namespace
