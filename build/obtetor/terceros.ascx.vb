' Shows the third parties linked to one price list and lets the user add or remove links.
' s_enlazar stores the price list id in a_int_idRegistro, which both the grid query and the insert
' read. Selecting in bus_tercero inserts a link, and the grid's "eliminar" command deactivates
' one; both then rerun s_cargarlistas to refresh the grid.
Imports System.Web.UI.WebControls
Imports capadatos

Partial Public Class controles_cat_inc_terceros
    Inherits Componente

#Region "general"

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        a_int_idRegistro = p_id

        Me.s_cargarlistas()

    End Sub

    Private Sub s_cargarlistas()

        'formatear las cabeceras de la grilla
        For Each col As DataControlField In Me.grd_tercero.Columns
            If col.HeaderText.Contains(",") Then
                ' A header written like "res_metadata,ter_tercero_tercero" is replaced by the
                ' resource text looked up with the part before the comma and the part after it.
                col.HeaderText = samcore.Aplicacion.f_str_textoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next

        'enlazar el buscador
        Me.bus_tercero.s_enlazar()

        'titulos
        Me.lbl_tercero.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "ter_tercero_tercero")

        Me.grd_tercero.DataSource = samm_datos.ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_listaprecio in(" & Me.a_int_idRegistro & ")", "", "", "")
        Me.grd_tercero.DataBind()

    End Sub

    Protected Sub grd_listaprecio_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_tercero.RowCommand
        Select Case e.CommandName
            Case "eliminar"
                Me.s_eliminar(e.CommandArgument)
        End Select
    End Sub

#End Region

#Region "guardar"

    Private Sub s_eliminar(ByVal p_int_id As Integer)


        Dim obj As New samm_datos.ter_tercero_listaprecio(p_int_id, samm_web.web.f_int_usuarioActual)
        obj.a_bol_active = False
        ' Removal is a soft delete: the row stays with active false, so the active=1 filter in
        ' s_cargarlistas hides it.
        obj.f_strActivar(Nothing)

        'recargar
        s_cargarlistas()

    End Sub

    Private Sub s_agregarlista()

        Dim obj As New samm_datos.ter_tercero_listaprecio(samm_web.web.f_int_usuarioActual)
        obj.a_int_id_listaprecio = Me.a_int_idRegistro
        ' Links the third party currently selected in the finder to this price list.
        obj.a_int_id_tercero = Me.bus_tercero.ValorSeleccionado
        obj.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

        Me.s_cargarlistas()

    End Sub


#End Region

    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar

        'agregar tercero asociado
        Me.s_agregarlista()

    End Sub

End Class
