' Breaks a grouped spare part into its component parts in a chosen warehouse. The part id arrives
' as a string parameter. Choosing a warehouse computes and shows the maximum number of units that
' can be ungrouped, then lists each component with its stock there. Accept checks the quantity
' entered against that maximum, calls the logic layer and rebinds the grid. The maximum is kept in
' view state because it is computed on one postback and checked on a later one.
Imports System.Web.UI

Partial Class controles_cat_pop_desagruparRepuesto
    Inherits Componente

    ''' <summary>
    ''' When nothing has been stored yet, CInt of the missing entry gives 0, so only a quantity of 0
    ''' or less passes the check in s_desagrupar.
    ''' </summary>
    Private Property m_int_numMaximo() As Integer
        Get
            Return CInt(Me.ViewState("m_int_numMaximo"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("m_int_numMaximo") = value
        End Set
    End Property
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_desagrupar()
    End Sub

#Region "Eventos del formulario"

    ''' <summary>
    ''' The warehouse picker is bound at Init on every request, before its selection event is
    ''' raised.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        bus_bodegaDestino.s_enlazar()
    End Sub
    Protected Sub bus_bodegaDestino_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bodegaDestino.seleccionar
        s_enlazarGrilla()
    End Sub
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' If the text is not a number, TryParse leaves the record id at 0.
        Integer.TryParse(p_str, a_int_idRegistro)
    End Sub
#End Region
#Region "Manejo de pantalla"

    Private Sub s_enlazarGrilla()
        If bus_bodegaDestino.ValorSeleccionado > 0 Then 'seleccionó bodega
            Dim repuestos As New samm_logica.Repuestos
            Dim dtt_bodega, dtt_repuestos As System.Data.DataTable
            Dim rst_actual As System.Data.DataRow
            ' The label shows the resource text followed by the computed maximum.
            m_int_numMaximo = repuestos.f_int_cantidadMaxima(bus_bodegaDestino.ValorSeleccionado, Me.a_int_idRegistro, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), True)
            lbl_maximo.Text = Resources.res_etiquetas_cat.maximoUnidades & m_int_numMaximo
            gri_repuestos.Visible = True
            ' This first query only checks that the grouped part itself has an active row in the
            ' chosen warehouse.
            dtt_bodega = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado & " and id_catalogo=" & Me.a_int_idRegistro, "", "id_catalogo", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))

            ' If the part has no active row in this warehouse, the grid is bound to nothing and
            ' shows no rows.
            If dtt_bodega.Rows.Count > 0 Then 'si el catalogo existe en esta bodega (el repuesto)
                dtt_repuestos = capadatos.samm_datos.cat_detalleRepuesto.f_dttcat_detalleRepuestos("[id_catalogo.repuesto]=" & Me.a_int_idRegistro, "", "id,[id_catalogo.repuesto_hijo],[cat_catalogo.repuesto_hijo_catalogo.repuesto],[cat_catalogo_repuesto_hijo_catalogo_codigo],cantidad ", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))
                ' The stock column is added to the component rows and filled one component at a
                ' time below.
                dtt_repuestos.Columns.Add(New System.Data.DataColumn("existencia"))
                For Each rst_actual In dtt_repuestos.Rows
                    ' One query is run per component, reusing dtt_bodega for that component's
                    ' stock row.
                    dtt_bodega = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active='true' and  id_bodega=" & bus_bodegaDestino.ValorSeleccionado & " and id_catalogo=" & rst_actual("id_catalogo.repuesto_hijo"), "", "existencia", samm_web.web.f_str_empresaActual("cat_catalogo.equipo"))
                    ' A component with no active row in the chosen warehouse is left without a
                    ' stock value.
                    If dtt_bodega.Rows.Count > 0 Then
                        rst_actual("existencia") = dtt_bodega.Rows(0).Item("existencia")
                    End If
                Next
                gri_repuestos.DataSource = dtt_repuestos
                gri_repuestos.DataBind()
            Else
                gri_repuestos.DataSource = Nothing
                gri_repuestos.DataBind()
            End If
        Else 'no seleccionó bodega limpiar y ocultar controles 
            ' Clearing the warehouse resets the quantity to 0 and hides the grid, but the stored
            ' maximum keeps its last value.
            txt_cantidadConformar.Text = "0"
            lbl_maximo.Text = ""
            lbl_mensaje.Text = ""
            gri_repuestos.Visible = False
        End If

    End Sub
    Private Sub s_desagrupar()
        ' The text is parsed as an integer, so empty or non-numeric input raises an exception.
        ' Example: with a maximum of 3, entering 3 proceeds and entering 4 shows the no-stock
        ' message.
        If Integer.Parse(txt_cantidadConformar.Text) <= m_int_numMaximo Then 'ingresó unidades del repuesto válidas
            Dim repuestos As New samm_logica.Repuestos
            If repuestos.f_bol_desagrupar(Integer.Parse(txt_cantidadConformar.Text), bus_bodegaDestino.ValorSeleccionado, Me.a_int_idRegistro, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.equipo")) Then
                lbl_mensaje.Text = Resources.res_mensajes.actualizacionSatisfactoria
                ' Rebinding recomputes the maximum and the component stock after the ungrouping.
                s_enlazarGrilla()
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            End If
        Else
            lbl_mensaje.Text = Resources.res_mensajes.noExistencias
        End If
    End Sub
#End Region

End Class
