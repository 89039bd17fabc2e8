Imports capadatos

Namespace obtetor

    ''' <summary>
    ''' Documentos en curso de un equipo (los que no tienen fecha de cierre, salvo el documento abierto), cada uno con su enlace
    ''' a la página de su tipo. Se dibuja solo (no lleva marcado propio).
    ''' </summary>
    Public Class controles_equ_equ_documentosCurso
        Inherits lnk_Documento

        Private ReadOnly m_grd As New GridView With {.AutoGenerateColumns = False, .CssClass = "grilla", .ID = "grd_documentosCurso"}

        Protected Overrides Sub CreateChildControls()
            Controls.Add(m_grd)
        End Sub

        Public Sub s_enlazar()
            EnsureChildControls()
            ' Columnas nuevas en cada enlace: el HyperLinkField de Mono guarda la columna de la primera tabla enlazada.
            m_grd.Columns.Clear()
            m_grd.Columns.Add(New HyperLinkField With {.DataTextField = "documento", .DataNavigateUrlFields = {"codigo", "id"}, .DataNavigateUrlFormatString = "../../forms/doc/{0}.aspx?id={1}", .HeaderText = "Documento", .Target = "_blank"})
            m_grd.Columns.Add(New BoundField With {.DataField = "estado", .HeaderText = "Estado"})
            m_grd.Columns.Add(New BoundField With {.DataField = "fecha", .HeaderText = "Fecha", .DataFormatString = "{0:dd/MM/yyyy}"})
            m_grd.DataSource = Idae.f_dtt_consultar("select d.id, d.documento, e.estadoTipoDocumento as estado, d.fecha_fh as fecha, t.tipoDocumento_codigo as codigo from doc_documento d " &
                "join doc_tipoDocumento t on t.id = d.id_tipoDocumento left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento " &
                "where d.id_equipo = @p0 and d.id <> @p1 and d.active = 1 and d.fechaCierre_ff is null order by d.fecha_fh desc", a_ind_idEquipo, a_ind_idDocumento)
            m_grd.DataBind()
        End Sub
    End Class

End Namespace

''' <summary>El mismo control con el nombre sin espacio de nombres que declara el formulario de órdenes de trabajo.</summary>
Public Class controles_equ_equ_documentosCurso
    Inherits obtetor.controles_equ_equ_documentosCurso
End Class
