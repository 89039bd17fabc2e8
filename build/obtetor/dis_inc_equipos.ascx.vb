Imports capadatos.samm_datos.dis_obra_equipo
Imports samm_web.web
Imports obtetor.componente
Imports obtetor.contenedor
Imports capadatos.samm_datos
Imports samm_controles
Imports controles
Imports System.Web.UI.WebControls

Partial Class controles_dis_inc_equipos
    Inherits obtetor.componente

    ''' <summary>
    ''' Al vincular datos se configuran los datos validos de los objetos web
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub grd_equipos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_equipos.RowDataBound
        Dim txt_horas As Web.UI.WebControls.TextBox
        If e.Row.RowType = DataControlRowType.DataRow Then
            txt_horas = DirectCast(e.Row.FindControl("txt_horas"), TextBox)
            ' The key filter accepts the current culture's decimal separator, the same culture
            ' CDbl uses when s_actualizar reads these hours.
            txt_horas.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,true,'" _
            & Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"
            ' Clicking the equipment or serial cell posts back "Select$" plus the row index, which
            ' raises SelectedIndexChanging and stores that row for removal.
            e.Row.Cells(2).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(Me.grd_equipos, _
                                                                                                     "Select$" & e.Row.RowIndex)
            e.Row.Cells(3).Attributes("OnClick") = Page.ClientScript.GetPostBackClientHyperlink(Me.grd_equipos, _
                                                                                  "Select$" & e.Row.RowIndex)
        End If

    End Sub

    ''' <summary>
    ''' Al dar aceptar se recorre la grilla y se actualizan los horas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Hours are saved before rebinding because binding replaces the grid rows and the typed
        ' values.
        s_actualizar()
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Al cargar el control de selección, no se muestran aquellos que ya hagan parte de la cuadrilla
    ''' y los que pertenezcan a todas las obras en caso de que no se restrinjan equipos de obra
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_equipo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.Load

        ' When checked, equipment active on any work order is hidden; otherwise the temporary
        ' filter is cleared so all equipment shows.
        If chb_noObra.Checked Then
            bus_equipo.a_str_filtroTemporal = "id not in (select distinct id_equipo from dis_obra_equipo where active=1)"
        Else
            bus_equipo.a_str_filtroTemporal = ""
        End If

        ' The search list is rebound on every load so the checkbox state applies on each postback.
        bus_equipo.s_enlazar()

    End Sub

    ''' <summary>
    ''' Maneja el evento seleccionar del buscador
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        s_agregarEquipo()
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Si se ha seleccionado una fila de la grilla 
    ''' se elimina el equipo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        s_eleminar()
        ' The search is cleared so a removed item can be chosen again.
        bus_equipo.s_limpiar()
        s_enlazar(a_int_idRegistro)
    End Sub

    ''' <summary>
    ''' Al enlazar el componente se visualiza
    ''' el grid y los botones
    ''' </summary>
    ''' <param name="p_id"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        ' An id of zero or less means there is no work order yet, so the editing controls are
        ' hidden.
        If a_int_idRegistro > 0 Then
            s_mostrarControles()
            s_cargarGrilla()
            ' The search excludes equipment already active on this work order, and the filter is
            ' reset on every bind.
            bus_equipo.a_str_filtros = "id not in (select id_equipo from dis_obra_equipo where id_obra=" & _
            a_int_idRegistro & " and active=1 )"

        Else
            s_ocultarControles()
        End If

    End Sub

    ''' <summary>
    ''' Se muestran los controles de edicion de la grilla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControles()
        chb_noObra.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_dis", "noObra")
        bus_equipo.Visible = True
        bti_aceptar.Visible = True
        bti_eliminar.Visible = True
        grd_equipos.Visible = True
        chb_noObra.Visible = True

    End Sub

    ''' <summary>
    ''' Se ocultan los controles de edición
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControles()
        bus_equipo.Visible = False
        bti_aceptar.Visible = False
        bti_eliminar.Visible = False
        grd_equipos.Visible = False
        chb_noObra.Visible = False

    End Sub

    ''' <summary>
    ''' Se liga la consulta a la grilla
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_cargarGrilla()
        Dim dtb_datos As DataTable

        ' Only active rows are listed, and the aliases equipo, serial and horas name the columns
        ' the grid reads.
        dtb_datos = dis_obra_equipo.f_dttdis_obra_equipos( _
                      "active=1 and id_obra=" & a_int_idRegistro, "", "id,equ_equipo_equipo as equipo,equ_equipo_equipo_serial as serial,promedioesperado as horas", _
                      f_str_empresaActual("dis_obra"))
        grd_equipos.DataSource = dtb_datos
        grd_equipos.DataBind()

    End Sub

    ''' <summary>
    ''' Se actualiza el promedio esperado de la grilla 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_actualizar()
        Dim lbl_id As Label
        Dim txt_horas As TextBox
        Dim dis_obra_equipo As dis_obra_equipo

        For Each fila As GridViewRow In grd_equipos.Rows
            lbl_id = DirectCast(fila.FindControl("lbl_id"), Label)
            txt_horas = DirectCast(fila.FindControl("txt_horas"), TextBox)

            ' Every row is reloaded by id and saved, whether or not its hours changed.
            dis_obra_equipo = New dis_obra_equipo(CInt(lbl_id.Text), f_int_usuarioActual())

            ' An empty or non-numeric hours box makes CDbl throw, and rows earlier in the loop are
            ' already saved.
            dis_obra_equipo.a_dbl_promedioEsperado = CDbl(txt_horas.Text)
            dis_obra_equipo.f_strActualizar(Nothing)

        Next

    End Sub


    ''' <summary>
    ''' Al agregar un equipo se activa o se inserta
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_agregarEquipo()

        Dim dtb_equipo As DataTable

        ' Rows are looked up whether active or not, so equipment removed earlier is reactivated
        ' instead of inserted a second time for the same work order.
        dtb_equipo = dis_obra_equipo.f_dttdis_obra_equipos( _
                      "id_equipo=" & bus_equipo.ValorSeleccionado & " and id_obra=" & a_int_idRegistro, "", "id", _
                      f_str_empresaActual("dis_obra"))

        Dim dsc_equipo As dis_obra_equipo
        If dtb_equipo.Rows.Count > 0 Then
            dsc_equipo = New dis_obra_equipo(f_int_usuarioActual())
            dsc_equipo.a_int_id = CInt(dtb_equipo.Rows(0)("id"))
            dsc_equipo.a_bol_active = True
            dsc_equipo.f_strActivar(Nothing)

        Else
            dsc_equipo = New dis_obra_equipo(f_int_usuarioActual())
            ' Newly added equipment starts with zero expected hours until edited in the grid.
            dsc_equipo.a_dbl_promedioEsperado = 0
            dsc_equipo.a_int_id_equipo = bus_equipo.ValorSeleccionado
            dsc_equipo.a_int_id_obra = a_int_idRegistro
            dsc_equipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("dis_obra"), Nothing)


        End If

    End Sub

    ''' <summary>
    ''' Se elimina un equipo  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_eleminar()

        ' The index is -1 until a row is clicked, so removing with nothing selected changes
        ' nothing.
        If a_int_indiceSeleccionado > -1 Then
            ' The index points into the rows as last bound, and the record id is read from that
            ' row's label.
            Dim dis_obra_equipo As New dis_obra_equipo(CInt(DirectCast(grd_equipos.Rows(a_int_indiceSeleccionado).FindControl("lbl_id"), Label).Text), _
                                                        f_int_usuarioActual())


            dis_obra_equipo.a_bol_active = False
            dis_obra_equipo.f_strActivar(Nothing)
            a_int_indiceSeleccionado = -1
        End If


    End Sub



    Protected Sub grd_equipos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_equipos.SelectedIndexChanging
        a_int_indiceSeleccionado = e.NewSelectedIndex
    End Sub

 
    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        s_enlazar(a_int_idRegistro)
    End Sub

    Public Property a_int_indiceSeleccionado() As Integer
        Get
            ' With nothing stored in ViewState yet, -1 means no row selected.
            If ViewState("a_int_indiceSeleccionado") Is Nothing Then
                Return -1
            End If
            Return ViewState("a_int_indiceSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_indiceSeleccionado") = value
        End Set
    End Property
End Class
