' Shows a paged master grid of the "repuesto" table from an XML parameter, with a nested grid and
' a footer total in each row. s_establecerParametro parses the XML into a DataSet held in
' ViewState and binds the master grid. During that bind, RowDataBound sets each row's label
' captions from resources, filters the "cobro" table by the row's hidden id_detallealquiler and
' binds the nested grid to the matching rows. On postbacks, Page_Init reparses the saved parameter
' when the DataSet is not there yet.
Imports samcore
Imports samm_web
Partial Class controles_alq_pop_detallecobro
    Inherits Componente


    Private Property a_dts_detalles As DataSet
        Get
            Return ViewState("a_dts_detalles")
        End Get

        Set(ByVal arg As DataSet)
            ViewState("a_dts_detalles") = arg
        End Set

    End Property

    ''' <summary>
    ''' Binding the master grid raises RowDataBound for every row, and that handler fills the nested
    ''' grids from the same DataSet.
    ''' </summary>
    Private Sub s_cargarGrilla()
        If a_dts_detalles IsNot Nothing Then
            grd_detalleCobro.DataSource = a_dts_detalles.Tables("repuesto")
            grd_detalleCobro.DataBind()
        End If
    End Sub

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
            ' Running sum of the nested rows' totals, reset for each master row.
            Dim total As Double = 0
            ' Holds the detail id that links this master row to its "cobro" rows.
            Dim existencia As System.Web.UI.WebControls.HiddenField = e.Row.FindControl("hdd_iddetalle")
            Dim detalle As System.Web.UI.WebControls.GridView = e.Row.FindControl("grd_detalle")
            Dim telemento As Label = e.Row.FindControl("lbl_telemento")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "elemento")
            telemento = e.Row.FindControl("lbl_tcodigo")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "cat_catalogo_codigoinventario")
            telemento = e.Row.FindControl("lbl_tdespacho")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadespacho_ff")
            telemento = e.Row.FindControl("lbl_tdevolucion")
            telemento.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "equ_detallealquiler_fechadevolucion_ff")
            'Damos formato a las columnas del detalle
            Dim str_campos As DataControlField
            For Each str_campos In detalle.Columns
                If str_campos.HeaderText.Contains(",") Then str_campos.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(str_campos.HeaderText.Split(",")(0), str_campos.HeaderText.Split(",")(1))
            Next
            '--------------------------------

            If a_dts_detalles.Tables("cobro") IsNot Nothing Then

                ' The filter is set on the table's shared DefaultView, so each master row replaces
                ' the previous row's filter; ToTable copies only the rows that match.
                a_dts_detalles.Tables("cobro").DefaultView.RowFilter = "id_detallealquiler=" & existencia.Value
                For Each fila As DataRow In a_dts_detalles.Tables("cobro").DefaultView.ToTable().Rows
                    ' Each amount is rounded to two decimals before it is added, for example 1.234
                    ' + 2.346 gives 1.23 + 2.35 = 3.58.
                    total += Math.Round(CDbl(fila.Item("total")), 2)
                Next
                detalle.DataSource = a_dts_detalles.Tables("cobro").DefaultView.ToTable()
                detalle.DataBind()

                ' The total is written only when the nested grid renders a footer that contains
                ' lbl_total.
                If detalle.FooterRow IsNot Nothing AndAlso detalle.FooterRow.FindControl("lbl_total") IsNot Nothing Then
                    CType(detalle.FooterRow.FindControl("lbl_total"), Label).Text = FormatCurrency(Math.Round(total, 2), 2)
                End If
            End If

        End If
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' ViewState is not restored yet during Init, so this usually rebuilds the DataSet from the
        ' parameter string saved on a_obj_pop.
        If IsPostBack AndAlso a_dts_detalles Is Nothing Then s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub

End Class
