Imports capadatos

Namespace samm_web

    Partial Public Class web

        ''' <summary>La fecha y hora con que nacen los documentos: la del servidor.</summary>
        Public Shared Function f_dta_fechaConfigurada() As Date
            Return Now
        End Function

        ''' <summary>Archivos guardados en la base (gen_archivo) de un registro: id, archivo, descripcion, fecha.</summary>
        Public Shared Function f_dtt_archivosXTabla(ByVal p_str_tabla As String, ByVal p_obj_id As Object) As DataTable
            Return Idae.f_dtt_consultar("select id, archivo, descripcion, fecha_creo as fecha from view_gen_archivo where active = 1 and tabla = @p0 and idObjeto = @p1 order by archivo", p_str_tabla, CInt(Val(Convert.ToString(p_obj_id))))
        End Function
    End Class

End Namespace
