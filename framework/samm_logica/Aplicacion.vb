Imports capadatos.samm_datos

<Assembly: System.Reflection.AssemblyVersion("7.1.0.0")>

Namespace samcore

    ''' <summary>Textos de los archivos de recursos (Resources.res_*).</summary>
    Public Class Aplicacion
        Private Shared ReadOnly m_dic_recursos As New Concurrent.ConcurrentDictionary(Of String, System.Resources.ResourceManager)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>El lector del archivo de recursos Resources.&lt;archivo&gt;: uno por archivo para todo el sitio.</summary>
        Public Shared Function f_obj_recursos(ByVal p_str_archivo As String) As System.Resources.ResourceManager
            Return m_dic_recursos.GetOrAdd(p_str_archivo, Function(a) New System.Resources.ResourceManager("Resources." & a, GetType(Aplicacion).Assembly))
        End Function

        Public Shared Function f_str_textoRecurso(ByVal p_str_archivo As String, ByVal p_str_clave As String) As String
            Try
                Return If(f_obj_recursos(p_str_archivo).GetString(p_str_clave, Globalization.CultureInfo.CurrentUICulture), p_str_clave)
            Catch ex As System.Resources.MissingManifestResourceException
                Return p_str_clave
            End Try
        End Function
    End Class

End Namespace

Namespace samm_logica

    ''' <summary>Parámetros, empresas y datos generales de la instalación.</summary>
    Public Class Aplicacion
        Inherits samcore.Aplicacion

        Public Shared Function f_str_version() As String
            Return GetType(Aplicacion).Assembly.GetName.Version.ToString(3)
        End Function

        ''' <summary>Los caracteres que, además de los dígitos, admiten las cajas de números: el separador decimal de la cultura.</summary>
        Public Shared Function f_str_validarCaracteres() As String
            Return Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Function

        ''' <summary>Valor de gen_config para la clave y el módulo (de la empresa, si se da); "" si no está.</summary>
        Public Shared Function f_str_parametroGeneral(ByVal p_str_clave As String, ByVal p_str_modulo As String, ByVal p_str_eid As String) As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select valor from gen_config where config = @p0 and modulo = @p1 and active = 1 and (@p2 = '' or eid = @p2) order by id", p_str_clave, p_str_modulo, If(p_str_eid, ""))
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return ""
            Return CStr(l_dtt.Rows(0)(0))
        End Function

        Public Shared Function f_str_EmpresaPorDefecto() As String
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select codigo from gen_empresa where active = 1 order by id")
            Return If(l_dtt.Rows.Count = 0, "", CStr(l_dtt.Rows(0)(0)))
        End Function

        ''' <summary>Una empresa es hoja cuando ninguna otra la tiene como padre.</summary>
        Public Shared Function f_bol_esEmpresaHoja(ByVal p_str_eid As String) As Boolean
            Return Idae.f_dtt_consultar("select h.id from gen_empresa h join gen_empresa p on h.id_empresa = p.id where p.codigo = @p0 and h.active = 1", p_str_eid).Rows.Count = 0
        End Function

        Public Shared Function f_bol_instalacionMultiempresa() As Boolean
            Return f_dtt_listadoEmpresas("").Count > 1
        End Function

        Public Shared Function f_dtt_listadoEmpresas(ByVal p_str_filtro As String) As DataView
            ' Sólo las empresas vigentes: una eliminada (árbol de empresas) ya no se ofrece al ingresar.
            Return gen_empresa.f_dttgen_empresas("active = 1" & If(p_str_filtro = "", "", " and (" & p_str_filtro & ")"), "id", "codigo, empresa", "").DefaultView
        End Function

        Public Shared Function f_str_sitioWeb() As String
            Dim l_obj_req As HttpRequest = HttpContext.Current.Request
            Return l_obj_req.Url.GetLeftPart(UriPartial.Authority) & l_obj_req.ApplicationPath.TrimEnd("/"c)
        End Function

        Public Shared Function f_str_correoSoporte() As String
            Return f_str_parametroGeneral("correoSoporte", "otros", "")
        End Function

        ''' <summary>
        ''' Lo que se antepone a las columnas de la consulta de una grilla: "top n " con las filas que la grilla muestra
        ''' cuando no hay filtro; con filtro (una búsqueda) se traen todas las que lo cumplen.
        ''' </summary>
        Public Shared Function f_str_topBusquedas(ByVal p_str_filtro As String, ByVal p_int_registros As Integer) As String
            Return If(String.IsNullOrWhiteSpace(p_str_filtro), "top " & p_int_registros & " ", "")
        End Function

        ''' <summary>Los registros que trae la instalación (uid con el prefijo del uid nulo) no se eliminan.</summary>
        Public Shared Function f_bln_registroPorDefecto(ByVal p_str_uid As String) As Boolean
            Return If(p_str_uid, "").StartsWith("00000000-0000-0000-0000-")
        End Function
    End Class

End Namespace
