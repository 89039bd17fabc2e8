' La capa de datos (capadatos.samm_datos) llamada como la llama el programa, por la página de solo-prueba
' pruebas/datos.aspx, y lo que queda guardado en MariaDB.
Public Class DatosTests

    ' Corre un caso de la página y devuelve sus líneas clave=valor.
    Private Function f_dic_caso(p_str_caso As String) As Dictionary(Of String, String)
        Using l_obj_nav As New Navegador()
            Dim l_obj_resp = l_obj_nav.f_get("/pruebas/datos.aspx?caso=" & p_str_caso)
            Assert.True(l_obj_resp.a_int_estado = 200, l_obj_resp.ToString() & vbLf & Navegador.f_str_sin_etiquetas(l_obj_resp.a_str_html))
            Return l_obj_resp.a_str_html.Split(vbLf).Where(Function(l) l.Contains("=")).ToDictionary(Function(l) l.Substring(0, l.IndexOf("=")), Function(l) l.Substring(l.IndexOf("=") + 1))
        End Using
    End Function

    ' Filtro, orden y columnas como los pasan las páginas: nombres entre corchetes, top, isnull, getdate,
    ' convert, + entre textos, dateadd, datediff y len; más las columnas unidas de la vista.
    <Fact>
    Public Sub datos_lecturaConFormasDeSqlServer()
        Dim l_dic = f_dic_caso("lectura")
        Assert.Equal("", l_dic("insertarOt"))
        Assert.Equal("", l_dic("insertarProgramacion"))
        Assert.Equal("1", l_dic("filas"))
        Assert.Equal("OT-7", l_dic("documento"))
        Assert.Equal("Superadministrador", l_dic("seg_usuario_nombre"))
        Assert.Equal("2", l_dic("horas"))
        Assert.Equal("2", l_dic("largo"))
        Assert.Equal("", l_dic("enlazar"))
        Assert.Equal("Cliente de prueba", l_dic("cliente"))
        ' El subtipo comparte el id con su fila de doc_documento.
        Assert.Equal("OT", CStr(f_obj_escalar("select d.prefijo from doc_documento d join [doc_documento.ot] o on o.id = d.id where o.id = @id", "@id", CInt(l_dic("ot")))))
    End Sub

    ' Insertar, actualizar y desactivar devuelven "" y dejan el registro, su auditoría y active = 0.
    <Fact>
    Public Sub datos_insertarActualizarDesactivar()
        Dim l_dic = f_dic_caso("escritura")
        Assert.Equal("", l_dic("insertar"))
        Assert.Equal("", l_dic("actualizar"))
        Assert.Equal("", l_dic("activar"))
        Dim l_dtt = f_dtt_consulta("select motivoCancelacion, motivoCancelacion_codigo, eid, uid, id_usuario_creo, active from ort_motivoCancelacion where id = @id", "@id", CInt(l_dic("id")))
        Assert.Equal("Cliente ausente|AUS|01|1|False", String.Join("|", l_dtt.Rows(0)("motivoCancelacion"), l_dtt.Rows(0)("motivoCancelacion_codigo"), l_dtt.Rows(0)("eid"), l_dtt.Rows(0)("id_usuario_creo"), l_dtt.Rows(0)("active")))
        Assert.Equal(36, CStr(l_dtt.Rows(0)("uid")).Length)
    End Sub

    ' La lectura con la empresa dada trae sólo sus filas; sin empresa, las de todas.
    <Fact>
    Public Sub datos_empresa()
        Dim l_dic = f_dic_caso("empresa")
        Assert.Equal("", l_dic("insertar01"))
        Assert.Equal("", l_dic("insertar02"))
        Assert.Equal("Zona 01", l_dic("zonas01"))
        Assert.Equal("Zona 01,Zona 02", l_dic("zonasTodas"))
    End Sub

    ' Una inserción que la base rechaza devuelve su mensaje y no deja el registro.
    <Fact>
    Public Sub datos_insercionFallida()
        Dim l_dic = f_dic_caso("error")
        Assert.Contains("Duplicate entry 'admin'", l_dic("insertar"))
        Assert.Equal("0", l_dic("id"))
        Assert.Equal(1L, Convert.ToInt64(f_obj_escalar("select count(*) from seg_usuario where usuario = 'admin'")))
    End Sub

End Class
