''' <summary>
''' Eliminar programación (ort/pop_eliminarProgramacion.ascx), la ventana del botón eliminar del tablero de técnicos (006
''' asignarTurnos, btiCerrarEliminarProgramacion_Click): la clase no está en el repositorio; esta es su forma más simple.
''' Lista los bloques de la semana del tablero (los reportados no) y quita los marcados con su grupo, con la misma
''' s_quitarProgramacionesAsociadas de pop_generaDisponibilidad.
''' </summary>
Public Class controles_ort_pop_eliminarProgramacion
    Inherits Componente

    Protected cbl_programaciones As CheckBoxList
    Protected WithEvents bti_eliminar As controles.BotonImagen
    Protected lbl_mensaje As Label

    ''' <summary>Al abrirse lista los bloques activos de la semana que empieza en la fecha del tablero.</summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        Dim l_dat As Date = If(Session("samm_fechaProgramacion") Is Nothing, Now.Date.AddDays(1 - Now.DayOfWeek), CDate(Session("samm_fechaProgramacion")).Date)
        cbl_programaciones.DataSource = capadatos.Idae.f_dtt_consultar("select p.id, concat(u.nombre, ': ', date_format(p.desde_fh, '%d/%m/%Y %H:%i'), ' - ', date_format(p.hasta_fh, '%H:%i'), ' ', coalesce(p.programacion, '')) as texto " &
            "from ort_programacion p join seg_usuario u on u.id = p.id_usuario where p.active = 1 and p.id_tipoProgramacion <> @p0 and p.desde_fh >= @p1 and p.desde_fh < @p2 order by u.nombre, p.desde_fh",
            CInt(samm_logica.enu_tipoProgramacion.Reportada), l_dat, l_dat.AddDays(7))
        cbl_programaciones.DataTextField = "texto"
        cbl_programaciones.DataValueField = "id"
        cbl_programaciones.DataBind()
    End Sub

    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_eliminar.Click
        Dim l_lst As List(Of ListItem) = cbl_programaciones.Items.Cast(Of ListItem).Where(Function(i) i.Selected).ToList
        If l_lst.Count = 0 Then
            lbl_mensaje.Text = Resources.res_mensajes.noHaySeleccion
            Return
        End If
        For Each l_itm As ListItem In l_lst
            Dim l_obj_grupo As New controles_ort_pop_generaDisponibilidad
            l_obj_grupo.a_int_idRegistro = CInt(l_itm.Value)
            l_obj_grupo.s_quitarProgramacionesAsociadas()
        Next
        m_bln_cerrarAlAceptar = True
        OnAceptar(Me, New CommandEventArgs("eliminarProgramacion", l_lst.Count))
    End Sub
End Class
