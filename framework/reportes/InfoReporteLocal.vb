Imports System.IO
Imports capadatos.samm_datos
Imports samm_logica

Namespace reportes.samm_logica

    ''' <summary>
    ''' Un reporte listo para correr: su registro rep_reporte, los filtros (rep_campoReporte con su valor, armados por
    ''' el visor desde el url) y las tablas de sus orígenes de datos (rep_origenDato, en orden de id). El visor muestra
    ''' la primera en la grilla (código "RDLC") o las da al informe local (reportes.samm_web.s_asignarDatasources).
    ''' </summary>
    Public Class InfoReporteLocal
        Private m_dttV_datos As DataTable()
        Private ReadOnly m_str_eid As String

        Public ReadOnly Property a_obj_reporte As rep_reporte
        Public ReadOnly Property a_arr_filtros As ArrayList
        ''' <summary>Id del indicador del reporte (rep_indicador activo); 0 si no tiene.</summary>
        Public ReadOnly Property a_int_idIndicador As Integer
        ''' <summary>"" o el error del origen que falló, con su nombre.</summary>
        Public Property a_str_errorEjecucionOrigenes As String = ""
        ''' <summary>Tipo de gráfico y plantilla que eligió el filtro (parámetro p: columnas1, pie1, lineas2 ...).</summary>
        Public Property a_str_plantillaIndicador As String = ""
        ''' <summary>Cuántas filas muestra el indicador (parámetro top); vacío: todas.</summary>
        Public Property a_str_topIndicador As String = ""
        ''' <summary>Carpeta física del sitio (Server.MapPath("~/")), base de a_str_pathRdl.</summary>
        Public Property a_str_pathFisico As String = ""

        ''' <summary>p_str_eid: la empresa cuyos datos lee; por defecto la actual de la sesión.</summary>
        Public Sub New(ByVal p_obj_reporte As rep_reporte, ByVal p_arr_filtros As ArrayList, Optional ByVal p_str_eid As String = Nothing)
            a_obj_reporte = p_obj_reporte
            a_arr_filtros = If(p_arr_filtros, New ArrayList)
            m_str_eid = If(p_str_eid, Global.samm_web.web.f_str_empresaActual("rep_origenDato"))
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from rep_indicador where id_reporte = @p0 and active = 1 order by id", p_obj_reporte.a_int_id)
            If l_dtt.Rows.Count > 0 Then a_int_idIndicador = CInt(l_dtt.Rows(0)(0))
        End Sub

        Public ReadOnly Property a_str_nombreReporte As String
            Get
                Return a_obj_reporte.a_str_reporte
            End Get
        End Property

        Public ReadOnly Property a_enu_tipoReporte As enu_tipoReporte
            Get
                If a_obj_reporte.a_str_reporte_codigo = enu_tipoReporte.RDLC.ToString Then Return enu_tipoReporte.RDLC
                If a_int_idIndicador > 0 Then Return enu_tipoReporte.R_indicador
                If a_obj_reporte.a_bol_esFormato Then Return enu_tipoReporte.R_informeVacio
                Return enu_tipoReporte.R_reporte
            End Get
        End Property

        ''' <summary>
        ''' El .rdlc del reporte: reportes/&lt;código&gt;.rdlc (el código puede llevar carpeta, "formatos/x"); el de un
        ''' indicador es su plantilla, reportes/indicadores/&lt;plantilla&gt;.rdlc (columnas1 si no se eligió).
        ''' </summary>
        Public ReadOnly Property a_str_pathRdl As String
            Get
                Dim l_str As String = a_obj_reporte.a_str_reporte_codigo
                If a_enu_tipoReporte = enu_tipoReporte.R_indicador Then l_str = "indicadores/" & Path.GetFileName(If(a_str_plantillaIndicador = "", "columnas1", a_str_plantillaIndicador))
                Return Path.Combine(a_str_pathFisico, "reportes", l_str.Replace("\"c, "/"c) & ".rdlc")
            End Get
        End Property

        ''' <summary>
        ''' Las tablas de los orígenes del reporte con los filtros (origen1, origen2 …; se leen una vez). Si un origen falla
        ''' deja el error en a_str_errorEjecucionOrigenes y da los anteriores. Un indicador con top da sus primeras filas.
        ''' </summary>
        Public Function f_dttV_dataSources(ByVal p_int_idUsuario As Integer) As DataTable()
            If m_dttV_datos IsNot Nothing Then Return m_dttV_datos
            Dim l_lst As New List(Of DataTable)
            Dim l_dtt_origenes As DataTable = Idae.f_dtt_consultar("select origenDato, duracion from rep_origenDato where id_reporte = @p0 and active = 1 order by id", a_obj_reporte.a_int_id)
            Dim l_int_top As Integer
            Integer.TryParse(a_str_topIndicador, l_int_top)
            For Each l_dtr As DataRow In l_dtt_origenes.Rows
                Dim l_dtt As DataTable = Nothing
                Dim l_str_error As String = rep_reporte.f_str_ejecutarOrigen(l_dtt, CStr(l_dtr("origenDato")), a_arr_filtros, CInt(l_dtr("duracion")), m_str_eid)
                If l_str_error <> "" Then
                    a_str_errorEjecucionOrigenes = l_str_error & " - SP: " & CStr(l_dtr("origenDato"))
                    Exit For
                End If
                l_dtt.TableName = "origen" & (l_lst.Count + 1)
                If a_enu_tipoReporte = enu_tipoReporte.R_indicador AndAlso l_int_top > 0 Then
                    While l_dtt.Rows.Count > l_int_top
                        l_dtt.Rows.RemoveAt(l_dtt.Rows.Count - 1)
                    End While
                End If
                l_lst.Add(l_dtt)
            Next
            m_dttV_datos = l_lst.ToArray
            Return m_dttV_datos
        End Function
    End Class

End Namespace
