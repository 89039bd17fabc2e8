Namespace samcore

    Partial Public Interface IUsuario
        Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_sinEmpresa As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idCliente As Integer) As String
    End Interface

    Partial Public Class Usuario

        ''' <summary>
        ''' Filtro SQL de las sucursales que ve el usuario sobre la columna p_str_campo (el id de la sucursal): las del
        ''' cliente p_int_idCliente, o todas si no es cliente; de la empresa p_str_eid salvo con p_bol_sinEmpresa.
        ''' </summary>
        Public Function f_str_filtroSucursal(ByVal p_str_campo As String, ByVal p_bol_sinEmpresa As Boolean, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String, ByVal p_int_idCliente As Integer) As String Implements IUsuario.f_str_filtroSucursal
            Dim l_lst As New List(Of String)
            If p_int_idCliente > 0 Then l_lst.Add("id_tercero = " & p_int_idCliente)
            If Not p_bol_sinEmpresa AndAlso Not String.IsNullOrEmpty(p_str_eid) Then l_lst.Add("eid = '" & p_str_eid.Replace("'", "''") & "'")
            If l_lst.Count = 0 Then Return "1 = 1"
            Return p_str_campo & " in (select id from ter_sucursal where active = 1 and " & String.Join(" and ", l_lst) & ")"
        End Function
    End Class

End Namespace
