Namespace samcore

    Partial Public Class Aplicacion

        ''' <summary>Nombre de un campo de una tabla (res_metadata &lt;tabla&gt;_&lt;campo&gt;, o &lt;campo&gt; solo si no hay tabla); "" si no está.
        ''' p_bln_grilla busca antes en res_campoGrilla. La clave se busca sin distinguir mayúsculas (los recursos la nombran en minúsculas).</summary>
        Public Shared Function f_str_textoRecurso(ByVal p_str_campo As String, ByVal p_str_tabla As String, ByVal p_bln_grilla As Boolean) As String
            Dim l_str_clave As String = If(p_str_tabla = "", "", p_str_tabla.Replace(".", "_") & "_") & p_str_campo
            For Each l_str_archivo As String In If(p_bln_grilla, {"res_campoGrilla", "res_metadata"}, {"res_metadata"})
                Dim l_str As String = f_obj_recursos(l_str_archivo).GetResourceSet(Globalization.CultureInfo.CurrentUICulture, True, True).GetString(l_str_clave, True)
                If l_str IsNot Nothing Then Return l_str
            Next
            Return ""
        End Function
    End Class

End Namespace
