' Manages which users are linked to a bodega as gen_bodega_usuario records. s_enlazar stores the
' bodega id in a_int_idRegistro and lists its active links. Picking a user in bus_usuario inserts
' a link and reloads the list, while a row command deactivates a link and reloads it. The search
' control is bound only on the first request.
Imports capadatos
Imports samm_web.web

Partial Class controles_gen_inc_usuariosBodega
    Inherits obtetor.Componente

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarcontroles()
        End If
    End Sub

    Private Sub s_inicializarcontroles()
        lbl_usuarios.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_contacto_id_usuario")

        bus_usuario.s_enlazar()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        a_int_idRegistro = p_id
        s_cargarUsuariosBodega(p_id)
    End Sub

    ''' <summary>
    ''' Header texts of BoundField columns in the markup are used as resource keys. The type-name
    ''' match is exact, so subclasses such as CheckBoxField keep their headers. The rows are the
    ''' bodega's active links, newest id first.
    ''' </summary>
    Private Sub s_cargarUsuariosBodega(ByVal p_id As Integer)
        Dim lo_campos As System.Web.UI.WebControls.DataControlField
        For Each lo_campos In grd_usuarioBodega.Columns
            If lo_campos.GetType().ToString() = GetType(System.Web.UI.WebControls.BoundField).ToString Then
                lo_campos.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", lo_campos.HeaderText)
            End If
        Next
        grd_usuarioBodega.DataSource = capadatos.samm_datos.gen_bodega_usuario.f_dttgen_bodega_usuarios(" active=1 and id_bodega=" & p_id, "id desc", "id,id_usuario,seg_usuario_nombre,sugerir", samm_web.web.f_str_empresaActual)
        grd_usuarioBodega.DataBind()
    End Sub

    ''' <summary>
    ''' On success the list is reloaded and the search is reset to 0. An insert error leaves the
    ''' grid and the selection unchanged.
    ''' </summary>
    Protected Sub bus_usuario_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_usuario.seleccionar
        Dim l_str_error As String = f_str_registrarUsuarioBodega(bus_usuario.ValorSeleccionado, a_int_idRegistro)

        If l_str_error = "" Then
            s_cargarUsuariosBodega(a_int_idRegistro)
            bus_usuario.ValorSeleccionado = 0
        End If
    End Sub

    Private Function f_str_registrarUsuarioBodega(ByVal p_int_usuario As Integer, ByVal p_int_bodega As Integer) As String
        Dim l_str_error As String = ""
        Dim l_bod_usuario As New capadatos.samm_datos.gen_bodega_usuario(0, samm_web.web.f_int_usuarioActual())

        l_bod_usuario.a_int_id_bodega = p_int_bodega
        l_bod_usuario.a_int_id_usuario = p_int_usuario
        l_str_error = l_bod_usuario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

        Return l_str_error
    End Function

    Protected Sub grd_usuarioBodega_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_usuarioBodega.RowCommand
        Dim l_str_error As String = ""

        ' Arguments without "|" are ignored. For "57|x", the part before the bar, 57, is the link
        ' id to deactivate.
        If e.CommandArgument.ToString.Contains("|") Then
            l_str_error = f_str_eliminarUsuarioBodega(e.CommandArgument.ToString.Split("|"c)(0))
            If l_str_error = "" Then
                s_cargarUsuariosBodega(a_int_idRegistro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deactivates the link rather than deleting it. Because the list shows only active=1, the row
    ''' disappears on reload.
    ''' </summary>
    Private Function f_str_eliminarUsuarioBodega(ByVal p_int_id As Integer) As String
        Dim l_str_error As String = ""
        Dim l_bod_usuario As New capadatos.samm_datos.gen_bodega_usuario(p_int_id, samm_web.web.f_int_usuarioActual())

        l_bod_usuario.a_bol_active = False
        l_str_error = l_bod_usuario.f_strActivar(Nothing)

        l_bod_usuario = Nothing

        Return l_str_error
    End Function
End Class
