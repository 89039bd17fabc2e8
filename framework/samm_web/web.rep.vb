Imports System.IO

Namespace samm_web

    ''' <summary>Usuario cliente y archivos temporales de los reportes.</summary>
    Partial Public Class web

        ''' <summary>El perfil actual es de clientes (seg_perfil.paraCliente).</summary>
        Public Shared Function f_bln_esCliente() As Boolean
            Return samm_logica.Perfil.f_bool_esCliente(f_str_rolActual(), f_str_empresaUsuario())
        End Function

        ''' <summary>El tercero del usuario actual si su perfil es de clientes; 0 si no.</summary>
        Public Shared Function f_int_clienteAutenticado() As Integer
            If Not f_bln_esCliente() Then Return 0
            Return samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())
        End Function

        ''' <summary>Borra la imagen temporal de una firma (plantillas/temp/firmas/&lt;archivo&gt;) que mostró un reporte.</summary>
        Public Shared Sub s_eliminarFirma(ByVal p_str_archivo As String)
            Dim l_str As String = Path.Combine(HttpContext.Current.Server.MapPath("~/plantillas/temp/firmas"), Path.GetFileName(If(p_str_archivo, "")))
            If Path.GetFileName(l_str) <> "" AndAlso File.Exists(l_str) Then File.Delete(l_str)
        End Sub

        ''' <summary>Texto del cruce con la programación p_int_idProgramacion: técnico y horario de la que ya tiene.</summary>
        Public Shared Function f_str_MensajeCruceProgramacion(ByVal p_int_idProgramacion As Integer) As String
            Dim l_obj As New capadatos.samm_datos.ort_programacion(p_int_idProgramacion, -1)
            Return f_str_textoDesdeArchivoRecurso("res_mensajes", "cruceProgramacion") & " " & New capadatos.samm_datos.seg_usuario(l_obj.a_int_id_usuario, -1).a_str_nombre & " " & l_obj.a_dat_desde_fh.ToString("g") & " - " & l_obj.a_dat_desde_fh.AddHours(l_obj.a_dbl_duracion).ToString("t")
        End Function

        ''' <summary>
        ''' El PDF del reporte p_int_idReporte (rep_reporte: su .rdlc en reportes/) para el registro p_int_id, con las filas
        ''' del reporte técnico como datos.
        ''' </summary>
        Public Shared Function f_by_reporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, Optional ByVal p_int_idUsuario As Integer = -1, Optional ByVal p_str_eid As String = "") As Byte()
            Dim l_obj_informe As New Microsoft.Reporting.WebForms.LocalReport
            l_obj_informe.ReportPath = HttpContext.Current.Server.MapPath("~/reportes/" & New capadatos.samm_datos.rep_reporte(p_int_idReporte, -1).a_str_reporte_codigo & ".rdlc")
            l_obj_informe.DataSources.Add(New Microsoft.Reporting.WebForms.ReportDataSource("reporteTecnico", capadatos.Idae.f_dtt_consultar("select r.numero, r.reporteTecnico, r.trabajos, u.nombre as tecnico, p.desde_fh, p.duracion from ort_reporteTecnico r left join ort_programacion p on p.id_reporteTecnico = r.id and p.active = 1 left join seg_usuario u on u.id = p.id_usuario where r.id = @p0", p_int_id)))
            Return l_obj_informe.Render("PDF")
        End Function

        ''' <summary>Guarda el PDF del reporte en archivos/temp y devuelve su ruta.</summary>
        Public Shared Function f_str_pathReporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, Optional ByVal p_str_eid As String = "") As String
            Dim l_str As String = Path.Combine(HttpContext.Current.Server.MapPath("~/archivos/temp"), "reporte_" & p_int_idReporte & "_" & p_int_id & ".pdf")
            Directory.CreateDirectory(Path.GetDirectoryName(l_str))
            File.WriteAllBytes(l_str, f_by_reporte(p_int_id, p_int_idReporte))
            Return l_str
        End Function

        ''' <summary>Dirección de la imagen (gen_archivo) del objeto para los reportes: la copia en plantillas/temp/firmas.</summary>
        Public Shared Function f_str_urlImgendObj(ByVal p_int_idObjeto As Integer, ByVal p_str_tabla As String, ByVal p_bol_absoluta As Boolean) As String
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select archivoBinario from gen_archivo where idObjeto = @p0 and tabla = @p1 and active = 1 order by id desc limit 1", p_int_idObjeto, If(p_str_tabla, ""))
            If l_dtt.Rows.Count = 0 OrElse IsDBNull(l_dtt.Rows(0)(0)) Then Return ""
            Dim l_str_nombre As String = p_str_tabla & "_" & p_int_idObjeto & ".png"
            Dim l_str_dir As String = HttpContext.Current.Server.MapPath("~/plantillas/temp/firmas")
            Directory.CreateDirectory(l_str_dir)
            File.WriteAllBytes(Path.Combine(l_str_dir, l_str_nombre), CType(l_dtt.Rows(0)(0), Byte()))
            Return "~/plantillas/temp/firmas/" & l_str_nombre
        End Function
    End Class

End Namespace
