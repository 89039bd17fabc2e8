<%@ Page Language="VB" AutoEventWireup="false" %>
<%@ Import Namespace="System.Data" %>
<%@ Import Namespace="System.Linq" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="capadatos.samm_datos" %>
<%-- Sólo para pruebas: llama a las clases de la capa de datos como lo hace el programa y escribe los
     resultados como líneas clave=valor. ?caso=lectura|escritura|empresa|error --%>
<script runat="server">
    Private Sub s_escribir(ByVal p_str_clave As String, ByVal p_obj_valor As Object)
        Response.Write(p_str_clave & "=" & If(p_obj_valor Is Nothing OrElse IsDBNull(p_obj_valor), "", p_obj_valor.ToString) & vbLf)
    End Sub

    ' Una OT (subtipo de doc_documento) de un tercero, con una programación de 2 horas de un técnico.
    Private Function f_int_programacion() As Integer
        Dim l_ter As New ter_tercero(1)
        l_ter.a_str_tercero = "Cliente de prueba"
        s_escribir("insertarTercero", l_ter.f_strInsertar("", "01", Nothing))
        Dim l_ot As New doc_documento_ot(1)
        l_ot.a_str_prefijo = "OT"
        l_ot.a_int_documento_numero = 7
        l_ot.a_int_id_tercero_cliente = l_ter.a_int_id
        s_escribir("insertarOt", l_ot.f_strInsertar("", "01", Nothing))
        Dim l_prog As New ort_programacion(1)
        l_prog.a_int_id_documento_ot = l_ot.a_int_id
        l_prog.a_int_id_usuario = 1
        l_prog.a_dat_desde_fh = Now.AddHours(-3)
        l_prog.a_dbl_duracion = 2
        s_escribir("insertarProgramacion", l_prog.f_strInsertar("", "01", Nothing))
        Return l_prog.a_int_id
    End Function

    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Response.ContentType = "text/plain"
        Select Case Request.QueryString("caso")
            Case "lectura"
                Dim l_int_id As Integer = f_int_programacion()
                Dim l_dtt As DataTable = ort_programacion.f_dttort_programaciones("id=" & l_int_id & " and isnull(duracion, 0) > 0 and desde_fh < getdate()", "desde_fh desc",
                    "top 1 id, doc_documento_ot_prefijo + '-' + convert(varchar, doc_documento_ot_documento_numero) as documento, [id_documento.ot] as ot, seg_usuario_nombre, " &
                    "datediff(hour, desde_fh, dateadd(second, duracion * 3600, desde_fh)) as horas, len(doc_documento_ot_prefijo) as largo", "01")
                s_escribir("filas", l_dtt.Rows.Count)
                For Each l_col As DataColumn In l_dtt.Columns
                    s_escribir(l_col.ColumnName, l_dtt.Rows(0)(l_col))
                Next
                Dim l_ot As New doc_documento_ot(CInt(l_dtt.Rows(0)("ot")), 1)
                s_escribir("enlazar", l_ot.f_str_enlazarAuxiliares())
                s_escribir("cliente", l_ot.a_str_tercero_cliente_aux)
            Case "escritura"
                Dim l_obj As New ort_motivoCancelacion(1)
                l_obj.a_str_motivoCancelacion = "Cliente ausente"
                s_escribir("insertar", l_obj.f_strInsertar("", "01", Nothing))
                s_escribir("id", l_obj.a_int_id)
                Dim l_obj_cargado As New ort_motivoCancelacion(l_obj.a_int_id, 1)
                l_obj_cargado.a_str_motivoCancelacion_codigo = "AUS"
                s_escribir("actualizar", l_obj_cargado.f_strActualizar(Nothing))
                l_obj_cargado.a_bol_active = False
                s_escribir("activar", l_obj_cargado.f_strActivar(Nothing))
            Case "empresa"
                For Each l_str_eid As String In {"01", "02"}
                    Dim l_obj As New gen_zona(1)
                    l_obj.a_str_zona = "Zona " & l_str_eid
                    s_escribir("insertar" & l_str_eid, l_obj.f_strInsertar("", l_str_eid, Nothing))
                Next
                s_escribir("zonas01", String.Join(",", gen_zona.f_dttgen_zonas("zona like 'Zona%'", "zona", "zona", "01").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
                s_escribir("zonasTodas", String.Join(",", gen_zona.f_dttgen_zonas("zona like 'Zona%'", "zona", "zona", "").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
            Case "error"
                Dim l_obj As New seg_usuario(1)
                l_obj.a_str_usuario = "admin"
                l_obj.a_str_clave = "x"
                l_obj.a_int_id_perfil = 1
                s_escribir("insertar", l_obj.f_strInsertar("", "01", Nothing))
                s_escribir("id", l_obj.a_int_id)
        End Select
    End Sub
</script>
