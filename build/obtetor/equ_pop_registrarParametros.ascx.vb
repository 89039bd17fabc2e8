' Reads a query id and work-order id from a "consulta|ot" parameter and initialises the variables
' subcontrol with them, passing -1 first.
Imports capadatos.samm_datos
Imports capadatos
Imports samm_logica
Imports samm_web

Partial Class controles_equ_pop_registrarParametros
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        Dim p_int_consulta As Integer = 0
        Dim p_int_ot As Integer = 0
        ' Without "|" the whole value is the query id and the work order is 0: "12" gives 12 and
        ' 0, "12|40" gives 12 and 40.
        If p_str.Contains("|") Then
            p_int_consulta = p_str.Split("|")(0)
            p_int_ot = p_str.Split("|")(1)
        Else
            p_int_ot = 0
            p_int_consulta = p_str
        End If
        ort_variables1.s_inicializar(-1, p_int_consulta, p_int_ot)
    End Sub


End Class
