Imports capadatos

Namespace samm_logica

    ''' <summary>Repuestos compuestos (cat_detalleRepuesto): cuántos se pueden desagrupar y desagruparlos en una bodega.</summary>
    Public Class Repuestos

        ''' <summary>
        ''' Unidades del repuesto que se pueden desagrupar en la bodega (su existencia) o, con p_bol_desagrupar en False, las
        ''' que alcanzan a armarse con la existencia de sus componentes.
        ''' </summary>
        Public Function f_int_cantidadMaxima(ByVal p_int_idBodega As Integer, ByVal p_int_idRepuesto As Integer, ByVal p_str_eid As String, ByVal p_bol_desagrupar As Boolean) As Integer
            If p_bol_desagrupar Then
                Return CInt(Math.Floor(f_dbl_existencia(p_int_idBodega, p_int_idRepuesto, p_str_eid)))
            End If
            Dim l_dtt As DataTable = f_dtt_componentes(p_int_idRepuesto, p_str_eid)
            If l_dtt.Rows.Count = 0 Then Return 0
            Return l_dtt.Rows.Cast(Of DataRow).Min(Function(r) If(CDbl(r("cantidad")) > 0, CInt(Math.Floor(f_dbl_existencia(p_int_idBodega, CInt(r("id_hijo")), p_str_eid) / CDbl(r("cantidad")))), 0))
        End Function

        ''' <summary>
        ''' Desagrupa en la bodega las unidades dadas del repuesto: salen de su existencia y entran a la de cada componente
        ''' (su cantidad por unidad), en una transacción; False si no hay existencia suficiente o algo falla.
        ''' </summary>
        Public Function f_bol_desagrupar(ByVal p_int_cantidad As Integer, ByVal p_int_idBodega As Integer, ByVal p_int_idRepuesto As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Boolean
            If p_int_cantidad <= 0 OrElse p_int_cantidad > f_int_cantidadMaxima(p_int_idBodega, p_int_idRepuesto, p_str_eid, True) Then Return False
            Dim l_dtt As DataTable = f_dtt_componentes(p_int_idRepuesto, p_str_eid)
            Using l_obj_cnx = samm_datos.conexion.f_obj_abrir(), l_obj_tx = l_obj_cnx.BeginTransaction()
                Try
                    s_moverExistencia(l_obj_tx, p_int_idBodega, p_int_idRepuesto, -p_int_cantidad, p_int_idUsuario, p_str_eid)
                    For Each l_row As DataRow In l_dtt.Rows
                        s_moverExistencia(l_obj_tx, p_int_idBodega, CInt(l_row("id_hijo")), p_int_cantidad * CDbl(l_row("cantidad")), p_int_idUsuario, p_str_eid)
                    Next
                    l_obj_tx.Commit()
                    Return True
                Catch ex As Exception
                    l_obj_tx.Rollback()
                    Return False
                End Try
            End Using
        End Function

        Private Shared Function f_dtt_componentes(ByVal p_int_idRepuesto As Integer, ByVal p_str_eid As String) As DataTable
            Return Idae.f_dtt_consultar("select [id_catalogo.repuesto_hijo] as id_hijo, cantidad from cat_detalleRepuesto where [id_catalogo.repuesto] = @p0 and active = 1 and (@p1 = '' or eid = @p1)", p_int_idRepuesto, If(p_str_eid, ""))
        End Function

        Private Shared Function f_dbl_existencia(ByVal p_int_idBodega As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_str_eid As String) As Double
            Dim l_dtt As DataTable = Idae.f_dtt_consultar("select coalesce(sum(existencia), 0) from cat_catalogo_bodega where id_bodega = @p0 and id_catalogo = @p1 and active = 1 and (@p2 = '' or eid = @p2)", p_int_idBodega, p_int_idCatalogo, If(p_str_eid, ""))
            Return CDbl(l_dtt.Rows(0)(0))
        End Function

        ''' <summary>Suma la cantidad a la existencia y lo disponible del elemento en la bodega; crea la fila si no la tiene.</summary>
        Private Shared Sub s_moverExistencia(ByVal p_obj_tx As Common.DbTransaction, ByVal p_int_idBodega As Integer, ByVal p_int_idCatalogo As Integer, ByVal p_dbl_cantidad As Double, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String)
            If Idae.f_dtt_consultar("select id from cat_catalogo_bodega where id_bodega = @p0 and id_catalogo = @p1 and active = 1", p_int_idBodega, p_int_idCatalogo).Rows.Count > 0 Then
                Idae.f_lng_ejecutar(p_obj_tx, "update cat_catalogo_bodega set existencia = existencia + @p2, disponible = disponible + @p2, id_usuario_modifico = @p3, fecha_modifico = now() " &
                    "where id_bodega = @p0 and id_catalogo = @p1 and active = 1", p_int_idBodega, p_int_idCatalogo, p_dbl_cantidad, p_int_idUsuario)
            Else
                Idae.f_lng_ejecutar(p_obj_tx, "insert into cat_catalogo_bodega (id_bodega, id_catalogo, existencia, disponible, eid, id_usuario_creo, fecha_creo, active) values (@p0, @p1, @p2, @p2, @p4, @p3, now(), 1)",
                                    p_int_idBodega, p_int_idCatalogo, p_dbl_cantidad, p_int_idUsuario, If(p_str_eid, ""))
            End If
        End Sub
    End Class

End Namespace
