''' <summary>
''' Los pendientes de una OT (doc_pendienteDocumento) tal como los muestra la pestaña "pendientes" del equipo del
''' reporte técnico (004 controles_ort_inc_equipo, ort_pendiente1): la clase no está en el repositorio; esta es su
''' forma más simple, una lista de sólo lectura de los elementos pendientes de la OT y del reporte.
''' </summary>
Public Class controles_doc_inc_pendientes
    Inherits Componente

    Protected grd_pendientes As GridView

    Public Property a_int_reporte() As Integer
        Get
            Return CInt(If(ViewState("a_int_reporte"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_reporte") = value
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_int_id As Integer)
        a_int_idRegistro = p_int_id
        grd_pendientes.DataSource = capadatos.Idae.f_dtt_consultar("select c.catalogo, p.cantidad from doc_pendienteDocumento p left join cat_catalogo c on c.id = p.id_catalogo " &
            "where p.active = 1 and p.olvidar = 0 and p.id_documento = @p0 and (p.id_reporteTecnico = 0 or p.id_reporteTecnico = @p1)", p_int_id, a_int_reporte)
        grd_pendientes.DataBind()
    End Sub
End Class
