Namespace obtetor

    ''' <summary>
    ''' Historial de estados de un documento (la barra de herramientas lo muestra en las páginas de
    ''' documentos): estado, fecha y usuario de cada fila de doc_documento_estadoTipoDocumento.
    ''' </summary>
    Public Class controles_doc_doc_estados
        Inherits UserControl

        Protected WithEvents grd_estados As GridView

        Public Property a_int_idDocumento As Integer
            Get
                Return CInt(If(ViewState("idDocumento"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idDocumento") = value
            End Set
        End Property

        Public Sub s_enlazarEstados()
            Dim l_dtt As New DataTable("estados")
            l_dtt.Columns.Add("estado")
            l_dtt.Columns.Add("fecha", GetType(Date))
            l_dtt.Columns.Add("usuario")
            Try
                Dim l_dtt_vista As DataTable = capadatos.Idae.f_dtt_consultar("select * from view_doc_documento_estadoTipoDocumento where id_documento = @p0 and active = 1 order by fecha_creo, id", a_int_idDocumento)
                Dim l_str_estado As String = {"doc_estadoTipoDocumento_estadoTipoDocumento", "estadoTipoDocumento", "id_estadoTipoDocumento"}.FirstOrDefault(Function(c) l_dtt_vista.Columns.Contains(c))
                Dim l_str_usuario As String = {"seg_usuario_nombre", "id_usuario_creo"}.FirstOrDefault(Function(c) l_dtt_vista.Columns.Contains(c))
                For Each l_row As DataRow In l_dtt_vista.Rows
                    l_dtt.Rows.Add(If(l_str_estado Is Nothing, "", l_row(l_str_estado)), l_row("fecha_creo"), If(l_str_usuario Is Nothing, "", l_row(l_str_usuario)))
                Next
            Catch ex As Exception
                l_dtt.Rows.Clear()
            End Try
            grd_estados.DataSource = l_dtt
            grd_estados.DataBind()
        End Sub
    End Class

End Namespace
