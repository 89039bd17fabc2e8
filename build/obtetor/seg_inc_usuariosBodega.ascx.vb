' Lists the current company's active warehouses in a grid, marks which ones are assigned to the
' bound user and which one is suggested, and saves changes to the user-warehouse link records.
' s_enlazar stores the user id and builds the grid through s_cargarbodegas, which merges the
' warehouse list with the user's active links. The Accept button applies checkbox changes row by
' row. The row command makes one warehouse the suggested one after clearing the flag on all of the
' user's links. Each save path ends by reloading the grid.
Imports capadatos.samm_datos
Imports samm_web.web
Imports System.Data
Imports System.Web.UI.WebControls

Partial Class controles_seg_inc_usuariosBodega
    Inherits Componente

    ''' <summary>
    ''' Enlaza el campo del registro de información
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        a_int_idRegistro = p_id
        s_cargarbodegas()
    End Sub

    ''' <summary>
    ''' Carga las bodegas y marca los checks
    ''' </summary>
    Private Sub s_cargarbodegas()

        ' Aliasing id as id_bodega gives both tables the same column name, which the row filter
        ' below relies on.
        Dim dtt_bodegas As DataTable = gen_bodega.f_dttgen_bodegas("active=1", "", " id as id_bodega,bodega", f_str_empresaActual)
        Dim dtt As DataTable = Nothing

        If dtt_bodegas IsNot Nothing Then
            If dtt_bodegas.Rows.Count > 0 Then
                ' Links are read only when warehouses exist; if none are returned the grid is not
                ' bound at all.
                dtt = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & a_int_idRegistro, "", "id,id_bodega,sugerir", f_str_empresaActual)
                ' The three added columns hold the merged link state per warehouse; an
                ' id_bodegaUsuario of 0 marks a warehouse with no link, which the save code treats
                ' as an insert.
                dtt_bodegas.Columns.Add("asignada", GetType(Boolean))
                dtt_bodegas.Columns.Add("sugerida", GetType(Boolean))
                dtt_bodegas.Columns.Add("id_bodegaUsuario", GetType(Integer))
                dtt.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
                For Each dr As DataRow In dtt_bodegas.Rows
                    ' Example: for warehouse 7 the filter is id_bodega='7'; a match copies the
                    ' first link row's id and its sugerir flag, otherwise the row gets false, 0
                    ' and false.
                    dtt.DefaultView.RowFilter = "id_bodega='" & dr.Item("id_bodega") & "'"
                    If dtt.DefaultView.ToTable.Rows.Count > 0 Then
                        dr.Item("asignada") = True
                        dr.Item("id_bodegaUsuario") = dtt.DefaultView.ToTable.Rows(0).Item("id")
                        If CType(dtt.DefaultView.ToTable.Rows(0).Item("sugerir"), Boolean) = True Then
                            dr.Item("sugerida") = True
                        Else
                            dr.Item("sugerida") = False
                        End If
                    Else
                        dr.Item("asignada") = False
                        dr.Item("id_bodegaUsuario") = 0
                        dr.Item("sugerida") = False
                    End If
                Next

                For Each campo As DataControlField In grd_bodegas.Columns
                    ' Header texts written as "resourceFile,key" are replaced with the localized
                    ' text; headers without a comma stay as they are.
                    If campo.HeaderText.Contains(",") Then
                        campo.HeaderText = f_str_textoDesdeArchivoRecurso(campo.HeaderText.Split(",")(0), campo.HeaderText.Split(",")(1))
                    End If
                Next

                grd_bodegas.DataSource = dtt_bodegas
                grd_bodegas.DataBind()
            End If
        End If
    End Sub

    Protected Sub grd_bodegas_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_bodegas.RowCommand
        Dim str_resultado As String = ""

        ' The argument is split on | into link id and warehouse id; arguments without a | are
        ' ignored.
        If e.CommandArgument.ToString.Contains("|") Then
            ' Clearing sugerir on every active link and then saving this one with True leaves this
            ' warehouse as the only suggested one; a link id of 0 inserts a new, already suggested
            ' link. The grid reloads only when the save returns an empty string.
            s_deshabilitarSugerir()
            str_resultado = f_str_agregarBodegausuario(e.CommandArgument.ToString.Split("|")(0), e.CommandArgument.ToString.Split("|")(1), True)
            If str_resultado = "" Then
                s_cargarbodegas()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes an assignment by setting active to False on one link record through f_strActivar;
    ''' the returned message is not checked.
    ''' </summary>
    Public Sub s_deshabilitarSugerir(ByVal p_int_id As Integer)
        Dim bodegaUsuario As New gen_bodega_usuario(p_int_id, f_int_usuarioActual)
        bodegaUsuario.a_bol_active = False
        bodegaUsuario.f_strActivar(Nothing)
        bodegaUsuario = Nothing
    End Sub

    Public Sub s_deshabilitarSugerir()
        'deshabilita el check de sugerir masivo
        Dim dtt_bodegas As DataTable = gen_bodega_usuario.f_dttgen_bodega_usuarios("active=1 and id_usuario=" & a_int_idRegistro, "", "id,id_bodega,sugerir", f_str_empresaActual)
        ' Each link is reloaded by its id and updated on its own.
        For Each dr As DataRow In dtt_bodegas.Rows
            Dim bodegaUsuario As New gen_bodega_usuario(CInt(dr.Item("id")), f_int_usuarioActual)
            bodegaUsuario.a_bol_sugerir = False
            bodegaUsuario.f_strActualizar(Nothing)
            bodegaUsuario = Nothing
        Next
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_actualizarBodegasUsuarios()
        s_cargarbodegas()
    End Sub

    Public Sub s_actualizarBodegasUsuarios()
        Dim txt As CheckBox = Nothing
        Dim chk_sugerir As CheckBox = Nothing
        Dim str_resultado As String = ""

        ' Per row, the first part of imb_sugerir's argument is the link id: 0 with chk_asignada
        ' ticked inserts a link with sugerir False, a nonzero id unticked deactivates it, and a
        ' nonzero id ticked is updated with the suggest checkbox. Both parts must parse as
        ' integers or the conversion throws.
        For Each rowb As GridViewRow In grd_bodegas.Rows
            txt = CType(rowb.FindControl("chk_asignada"), CheckBox)
            Dim imb_sugerir As controles.BotonImagen = CType(rowb.FindControl("imb_sugerir"), controles.BotonImagen)
            If CType(imb_sugerir.CommandArgument.ToString.Split("|")(0), Integer) = 0 Then
                If txt.Checked Then
                    'crea un nuevo registro
                    str_resultado = f_str_agregarBodegausuario(imb_sugerir.CommandArgument.ToString.Split("|")(0), imb_sugerir.CommandArgument.ToString.Split("|")(1), False)
                End If
            Else
                If Not txt.Checked Then
                    'elimina el registro
                    s_deshabilitarSugerir(imb_sugerir.CommandArgument.ToString.Split("|")(0))
                Else
                    'actualiza el registro 
                    chk_sugerir = CType(rowb.Cells(3).Controls(0), CheckBox)
                    str_resultado = f_str_agregarBodegausuario(imb_sugerir.CommandArgument.ToString.Split("|")(0), imb_sugerir.CommandArgument.ToString.Split("|")(1), chk_sugerir.Checked)
                End If
            End If
            imb_sugerir = Nothing
        Next

    End Sub

    ''' <summary>
    ''' Builds the link from p_int_id with the current user as author, sets user, warehouse and
    ''' suggest flag, then inserts when the id is 0 or updates otherwise, returning the data layer's
    ''' message.
    ''' </summary>
    Private Function f_str_agregarBodegausuario(ByVal p_int_id As Integer, ByVal p_int_idBodega As Integer, ByVal p_bol_sugerir As Boolean) As String
        Dim str_resultado As String = ""
        Dim bodegaUsuario As New gen_bodega_usuario(p_int_id, f_int_usuarioActual)
        bodegaUsuario.a_int_id_usuario = a_int_idRegistro
        bodegaUsuario.a_int_id_bodega = p_int_idBodega
        bodegaUsuario.a_bol_sugerir = p_bol_sugerir
        If p_int_id = 0 Then
            str_resultado = bodegaUsuario.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
        Else
            str_resultado = bodegaUsuario.f_strActualizar(Nothing)
        End If
        Return str_resultado
    End Function

End Class
