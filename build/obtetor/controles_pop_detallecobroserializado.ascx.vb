' Shows a paged master grid of distinct id_equipo, equipo and serial values from the
' "cobroSerializado" table of an XML parameter, and under each row a nested grid of that
' id_equipo's rows. s_establecerParametro parses the XML into a DataSet kept in ViewState and
' binds the master grid through s_cargarGrilla. During that bind, RowDataBound filters the same
' table by the row's hidden id_equipo. On postbacks, Page_Init reparses the saved parameter when
' the DataSet is not there yet.
Imports samcore

Partial Class controles_pop_detallecobroserializado
    Inherits Componente

    ''' <summary>
    ''' Stays Nothing until a parameter is set, and s_cargarGrilla then binds nothing.
    ''' </summary>
    Private Property a_dts_detalles As DataSet
        Get
            Return ViewState("a_dts_detalles")
        End Get

        Set(ByVal arg As DataSet)
            ViewState("a_dts_detalles") = arg
        End Set

    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        a_dts_detalles = samm_logica.Miscelanea.ConvertXMLToDataSet(p_str)
        s_cargarGrilla()
    End Sub

    Protected Sub grd_detalleCobro_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_detalleCobro.PageIndexChanging
        grd_detalleCobro.PageIndex = e.NewPageIndex
        s_cargarGrilla()
    End Sub

    Protected Sub grd_detalleCobro_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_detalleCobro.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim total As Double = 0
            ' Holds the id_equipo that links this master row to its rows in "cobroSerializado".
            Dim existencia As System.Web.UI.WebControls.HiddenField = e.Row.FindControl("hdd_idequipo")
            Dim detalle As System.Web.UI.WebControls.GridView = e.Row.FindControl("grd_detalle")
            Dim telemento As Label = e.Row.FindControl("lbl_telemento")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo")
            telemento = e.Row.FindControl("lbl_tcodigo")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "equ_equipo_equipo_serial")
            'Damos formato a las columnas del detalle
            Dim str_campos As DataControlField
            For Each str_campos In detalle.Columns
                If str_campos.HeaderText.Contains(",") Then str_campos.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(str_campos.HeaderText.Split(",")(0), str_campos.HeaderText.Split(",")(1))
            Next
            '--------------------------------

            If a_dts_detalles.Tables("cobroSerializado") IsNot Nothing Then

                ' Each master row replaces the shared DefaultView filter, so only its own
                ' id_equipo rows are copied into the nested grid.
                a_dts_detalles.Tables("cobroSerializado").DefaultView.RowFilter = "id_equipo=" & existencia.Value
                detalle.DataSource = a_dts_detalles.Tables("cobroSerializado").DefaultView.ToTable()
                detalle.DataBind()
            End If

        End If
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' ViewState is restored only after Init, so on postback this usually reparses the
        ' parameter string saved on a_obj_pop.
        If IsPostBack AndAlso a_dts_detalles Is Nothing Then s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub

    Private Sub s_cargarGrilla()

        If a_dts_detalles IsNot Nothing AndAlso a_dts_detalles.Tables("cobroSerializado") IsNot Nothing Then
            ' ToTable(True, ...) keeps one row for each distinct combination of id_equipo, equipo
            ' and serial, so three source rows for id 5 with the same equipo and serial become one
            ' master row.
            grd_detalleCobro.DataSource = a_dts_detalles.Tables("cobroSerializado").DefaultView.ToTable(True, "id_equipo", "equipo", "serial")
            grd_detalleCobro.DataBind()
        End If
    End Sub
End Class
