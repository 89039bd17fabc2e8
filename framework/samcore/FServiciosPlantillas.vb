Imports capadatos

Namespace samcore

    ''' <summary>Servicios de las plantillas de listas de chequeo (cat_pruebaCheckList).</summary>
    Public Interface IServiciosPlantillas
        ''' <summary>Los atributos de la plantilla en su orden: id (del atributo), atributo, codigo, tipo, obligatorio, idSeccion, orden.</summary>
        Function obtenerPlantilla(ByVal p_int_idPlantilla As Integer) As DataTable
    End Interface

    ''' <summary>
    ''' Reads the attributes of a checklist template, limited to the company given when the service
    ''' was created.
    ''' </summary>
    Public Class FServiciosPlantillas
        Implements IServiciosPlantillas

        Private ReadOnly m_str_eid As String

        ''' <summary>
        ''' Private, so instances come only from getServiciosPlantillas.
        ''' </summary>
        Private Sub New(ByVal p_str_eid As String)
            m_str_eid = p_str_eid
        End Sub

        ''' <summary>
        ''' Only the company id is kept in the new instance.
        ''' </summary>
        Public Shared Function getServiciosPlantillas(ByVal p_str_eid As String, ByVal p_str_licencia As String, ByVal p_int_idUsuario As Integer) As IServiciosPlantillas
            Return New FServiciosPlantillas(p_str_eid)
        End Function

        Public Function obtenerPlantilla(ByVal p_int_idPlantilla As Integer) As DataTable Implements IServiciosPlantillas.obtenerPlantilla
            ' @p0 is the template and @p1 the company, in that order. Both the link and the
            ' attribute must be active. Rows are sorted by pa.orden and then by a.id, so
            ' attributes with the same orden always come back in the same order.
            Return Idae.f_dtt_consultar("select a.id, a.atributo, a.atributo_codigo codigo, a.id_tipoAtributo tipo, a.esObligatorio obligatorio, a.id_seccionAtributo idSeccion, pa.orden " &
                "from cat_pruebaCheckList_atributo pa join cat_atributo a on a.id = pa.id_atributo " &
                "where pa.id_pruebaCheckList = @p0 and pa.active = 1 and a.active = 1 and (pa.eid = @p1 or pa.eid is null) order by pa.orden, a.id", p_int_idPlantilla, m_str_eid)
        End Function

    End Class

End Namespace
