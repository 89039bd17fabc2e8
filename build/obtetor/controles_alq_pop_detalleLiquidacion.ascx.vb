' Shows a paged grid of the "detalleliquidacion" table, read from an XML string passed as the
' parameter. s_establecerParametro saves the string on a_obj_pop, converts it to a DataSet kept in
' ViewState and binds the grid. On postbacks, Page_Init rebuilds the grid from the saved string
' when the DataSet is not there yet, and paging rebinds from the cached DataSet.
Imports samcore
Imports samm_web

Partial Class controles_alq_pop_detalleLiquidacion
    Inherits Componente

    ''' <summary>
    ''' Stays Nothing until s_establecerParametro runs, and s_cargarGrilla binds nothing in that
    ''' case.
    ''' </summary>
    Private Property a_dts_detalles As DataSet
        Get
            Return ViewState("a_dts_detalles")
        End Get

        Set(ByVal arg As DataSet)
            ViewState("a_dts_detalles") = arg
        End Set

    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' ASP.NET restores ViewState after Init, so at this point the DataSet is usually not
        ' available yet and is rebuilt from the saved parameter string.
        If IsPostBack AndAlso a_dts_detalles Is Nothing Then s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        a_dts_detalles = samm_logica.Miscelanea.ConvertXMLToDataSet(p_str)
        s_cargarGrilla()
    End Sub

    Private Sub s_cargarGrilla()
        If a_dts_detalles IsNot Nothing Then
            Dim str_campos As DataControlField
            'Damos formato a las columnas
            For Each str_campos In grd_detalle.Columns
                ' A header written as "file,key" is swapped for that resource text, so
                ' "res_metadata,total" becomes f_str_textoRecurso("res_metadata", "total"); any
                ' parts after the second are ignored.
                If str_campos.HeaderText.Contains(",") Then str_campos.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(str_campos.HeaderText.Split(",")(0), str_campos.HeaderText.Split(",")(1))
            Next
            grd_detalle.DataSource = a_dts_detalles.Tables("detalleliquidacion")
            grd_detalle.DataBind()
        End If
    End Sub

    Protected Sub grd_detalle_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_detalle.PageIndexChanging
        ' The new page index takes effect only when the grid is bound again.
        grd_detalle.PageIndex = e.NewPageIndex
        s_cargarGrilla()
    End Sub
End Class
