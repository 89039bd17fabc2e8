Imports capadatos.samm_datos
Imports samm_logica

''' <summary>
''' Segundo paso de la visita del contrato: la búsqueda de los equipos (los del cliente del contrato, o todos si no tiene,
''' por nombre o serial) y la elección de los de la visita. Aceptar los guarda y genera sus visitas (aceptar("buscar",
''' id de la visita)); Atrás vuelve a la estrategia (atras("atras", id)).
''' </summary>
Public Class controles_cnt_inc_buscarEquipos
    Inherits Componente

    Public Event atras(ByVal sender As Object, ByVal e As CommandEventArgs)

    Protected WithEvents txt_buscar As TextBox
    Protected WithEvents bti_buscar, bti_atras, bti_aceptar As controles.BotonImagen
    Protected WithEvents grd_equipos As GridView
    Protected WithEvents lbl_mensaje As Label

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        MyBase.s_enlazar(p_int_id)
        lbl_mensaje.Text = ""
        s_cargarGrilla()
    End Sub

    ''' <summary>Los equipos de la visita (activos en ella).</summary>
    Private Function f_lst_elegidos() As List(Of Integer)
        Return cnt_contratoEquipo.f_dttcnt_contratoEquipos("active=1 and id_contratoDetalleVisita=" & a_int_idRegistro, "id", "id_equipo").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToList
    End Function

    Private Sub s_cargarGrilla()
        Dim l_int_tercero As Integer = New cnt_contrato(New cnt_contratoDetalleVisita(a_int_idRegistro, -1).a_int_id_contrato, -1).a_int_id_tercero
        Dim l_str_texto As String = txt_buscar.Text.Trim
        Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id, equipo, equipo_serial, cat_catalogo_equipo_catalogo as modelo from view_equ_equipo where active = 1 and (@p0 = 0 or id_tercero = @p0) " &
            "and (@p1 = '' or equipo like @p2 or equipo_serial like @p2) and (@p3 = '' or eid = @p3) order by equipo", l_int_tercero, l_str_texto, "%" & l_str_texto & "%", f_str_empresaActual("equ_equipo"))
        Dim l_lst As List(Of Integer) = f_lst_elegidos()
        l_dtt.Columns.Add("elegido", GetType(Boolean))
        For Each l_row As DataRow In l_dtt.Rows
            l_row("elegido") = l_lst.Contains(CInt(l_row("id")))
        Next
        grd_equipos.DataSource = l_dtt
        grd_equipos.DataBind()
    End Sub

    Protected Sub bti_buscar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_buscar.Click
        s_cargarGrilla()
    End Sub

    Protected Sub bti_atras_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_atras.Click
        RaiseEvent atras(Me, New CommandEventArgs("atras", a_int_idRegistro))
    End Sub

    ''' <summary>Los elegidos en la grilla más los de la visita que la búsqueda no muestra.</summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_aceptar.Click
        Dim l_lst_vistos As New List(Of Integer)
        Dim l_lst As New List(Of Integer)
        For Each l_row As GridViewRow In grd_equipos.Rows
            Dim l_int_id As Integer = CInt(grd_equipos.DataKeys(l_row.RowIndex).Value)
            l_lst_vistos.Add(l_int_id)
            If CType(l_row.FindControl("chb_elegido"), CheckBox).Checked Then l_lst.Add(l_int_id)
        Next
        l_lst.AddRange(f_lst_elegidos().Where(Function(i) Not l_lst_vistos.Contains(i)))
        If l_lst.Count = 0 Then
            lbl_mensaje.Text = Aplicacion.f_str_textoRecurso("res_etiquetas_cnt", "sinEquipos")
            Return
        End If
        lbl_mensaje.Text = Contrato.f_str_guardarEquipos(a_int_idRegistro, l_lst, f_int_usuarioActual, f_str_licencia(True), f_str_empresaActual("cnt_visitaFija"))
        If lbl_mensaje.Text = "" Then OnAceptar(New CommandEventArgs("buscar", a_int_idRegistro))
    End Sub
End Class
