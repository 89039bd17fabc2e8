Imports samm_web

Namespace obtetor

    ''' <summary>Gráfica de un bloque de inicio: una barra por fila de a_dtt_tabla (texto, cantidad y su porcentaje "por").</summary>
    Public Class controles_paginaInicio_inc_grafica
        Inherits Componente
        Protected WithEvents rpt_barras As Repeater

        Public Property a_str_tabla As String
        Public Property a_dtt_tabla As DataTable
        Public Property a_str_campo As String
        Public Property a_int_ancho As Integer = 300
        Public Property a_int_largo As Integer = 150

        Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
            MyBase.s_enlazar(p_int_id)
            rpt_barras.DataSource = a_dtt_tabla
            rpt_barras.DataBind()
        End Sub

        ''' <summary>Ancho en píxeles de la barra de una fila (su porcentaje del ancho de la gráfica).</summary>
        Protected Function f_int_ancho(ByVal p_obj_por As Object) As Integer
            Return CInt(a_int_ancho * Val(Convert.ToString(p_obj_por)) / 100)
        End Function
    End Class

    ''' <summary>Bloque de recordatorios: comentarios de documentos marcados para recordar, los propios o los de todos (pestañas tbp).</summary>
    Public Class controles_paginaInicio_recordatorios
        Inherits Componente
        Protected WithEvents tbp As samm_controles.controles_general_tabsPersonalizados
        Protected WithEvents grd_recordatorios As GridView

        Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
            tbp.s_crearControlTab(New LinkButton With {.ID = "lnk_propios", .Text = "Míos", .CommandArgument = "propios", .CausesValidation = False})
            tbp.s_crearControlTab(New LinkButton With {.ID = "lnk_todos", .Text = "Todos", .CommandArgument = "todos", .CausesValidation = False})
        End Sub

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            If Not IsPostBack Then
                tbp.a_str_tabActivo = "propios"
                s_seleccionTab("propios")
            End If
        End Sub

        Private Sub tbp_Tab(ByVal sender As Object, ByVal e As CommandEventArgs) Handles tbp.Tab
            s_seleccionTab(CStr(e.CommandArgument))
        End Sub

        ''' <summary>Lista los recordatorios de la pestaña: "propios" los del usuario actual, "todos" los de la empresa.</summary>
        Public Sub s_seleccionTab(ByVal p_str_tab As String)
            Dim l_str_sql As String = "select documentoComentario as titulo, comentario, fechaOriginal as fecha from view_doc_documentoComentario where recordar = 1 and active = 1 and eid = @p0"
            If p_str_tab <> "todos" Then l_str_sql &= " and id_usuarioOriginal = @p1"
            Try
                grd_recordatorios.DataSource = capadatos.Idae.f_dtt_consultar(l_str_sql & " order by fechaOriginal desc", web.f_str_empresaActual(), web.f_int_usuarioActual())
            Catch ex As Exception
                grd_recordatorios.DataSource = Nothing
                grd_recordatorios.EmptyDataText = ex.Message
            End Try
            grd_recordatorios.DataBind()
        End Sub
    End Class

    ''' <summary>
    ''' Preferencias de apariencia del usuario (pestaña de cambiarClave): cómo se ven los bloques de inicio, filas por
    ''' página, formulario al lado de la grilla y botones sin permiso; y borrar todas las preferencias, que confirma
    ''' la página por su popup (aceptarConfirmar / eliminarPreferencias).
    ''' </summary>
    Public Class controles_paginaInicio_apariencia
        Inherits Componente
        Protected WithEvents drp_graficas As DropDownList
        Protected WithEvents txt_top As TextBox
        Protected WithEvents chk_formularioHorizontal As CheckBox
        Protected WithEvents chk_ocultarBotones As CheckBox
        Protected WithEvents btn_guardar As Button
        Protected WithEvents btn_eliminar As Button
        Protected WithEvents lbl_mensaje As Label

        ''' <summary>La tabla de la que son las preferencias (atributo a del marcado).</summary>
        Public Property a As String

        Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            btn_eliminar.OnClientClick = "return confirm('" & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminarPreferencias").Replace("'", "\'") & "');"
            If IsPostBack Then Return
            Dim l_str As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.SECUENCIALIDAD_GRAFICAS.ToString)
            If drp_graficas.Items.FindByValue(l_str) IsNot Nothing Then drp_graficas.SelectedValue = l_str
            txt_top.Text = web.f_str_leerPreferencia(samm_logica.enu_preferencias.top.ToString)
            chk_formularioHorizontal.Checked = web.f_bol_formularioHorizontal()
            chk_ocultarBotones.Checked = web.f_bln_ocultarBotones()
        End Sub

        Private Sub btn_guardar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_guardar.Click
            If txt_top.Text.Trim <> "" AndAlso Not Integer.TryParse(txt_top.Text.Trim, 0) Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "valorNumerico")
                Return
            End If
            web.s_guardarPreferencia(samm_logica.enu_preferencias.SECUENCIALIDAD_GRAFICAS.ToString, drp_graficas.SelectedValue)
            web.s_guardarPreferencia(samm_logica.enu_preferencias.top.ToString, txt_top.Text.Trim)
            web.s_guardarPreferencia("formularioHorizontal", If(chk_formularioHorizontal.Checked, "1", "0"))
            web.s_guardarPreferencia("ocultarBotones", If(chk_ocultarBotones.Checked, "1", "0"))
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        End Sub

        ''' <summary>Confirmado en el navegador: avisa a la página por su popup, que borra las preferencias y recarga.</summary>
        Private Sub btn_eliminar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_eliminar.Click
            Dim l_frm As FormularioASPX = TryCast(Page, FormularioASPX)
            If l_frm IsNot Nothing Then l_frm.popup.s_aceptar(Me, New CommandEventArgs("aceptarConfirmar", "eliminarPreferencias"))
        End Sub
    End Class

End Namespace
