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

        ''' <summary>La de samm_logica.Miscelanea, para el código que la llama sin calificar con samm_web.web importado.</summary>
        Public Shared Function f_intV_crearLista(ByVal p_str_lista As String) As Integer()
            Return samm_logica.Miscelanea.f_intV_crearLista(p_str_lista)
        End Function

        ''' <summary>El texto de un archivo del sitio (ruta relativa a la raíz, p. ej. plantillas/asw/x.txt); "" si no existe.</summary>
        Public Shared Function f_str_textoArchivo(ByVal p_str_ruta As String) As String
            Dim l_str_archivo As String = System.Web.Hosting.HostingEnvironment.MapPath("~/" & p_str_ruta)
            Return If(l_str_archivo IsNot Nothing AndAlso IO.File.Exists(l_str_archivo), IO.File.ReadAllText(l_str_archivo), "")
        End Function
    End Class

End Namespace
