Imports samm_logica

''' <summary>
''' Popup del cronograma (cnt/pop_detalleProgramacion.ascx) con el resultado de programar los técnicos: el parámetro es
''' "ok|&lt;xml&gt;" de Programacion.f_str_generarProgramacionMasivaContrato; una fila por orden y técnico con su motivo.
''' </summary>
Public Class controles_cnt_pop_detalleProgramacion
    Inherits Componente

    Protected WithEvents grd_programacion As GridView

    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        Dim l_int As Integer = p_str_parametro.IndexOf("|"c)
        If l_int < 0 Then Return
        Dim l_dts As DataSet = Miscelanea.ConvertXMLToDataSet(p_str_parametro.Substring(l_int + 1))
        If l_dts.Tables.Count = 0 Then Return
        grd_programacion.DataSource = l_dts.Tables(0)
        grd_programacion.DataBind()
    End Sub
End Class
