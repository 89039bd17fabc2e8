' Lists, adds, edits and logically deletes the position records that belong to one selected parent
' record, whose id is kept in ViewState. Every path (first load, paging, delete, insert, update)
' rebinds the grid through f_dtt_tablaBusqueda, which filters active rows by that id. On binding,
' each data row gets three dimension dropdowns that start with a "-seleccione-" entry, are
' preselected from hidden labels, and call a client script on change. New records come from the
' bus_componentes selector, and updates walk the grid rows until the first error message.
Imports System.Data
Imports System.Data.Common
Imports capadatos
Imports samm_web
Imports System.Web.UI
Imports controles
Imports System.Web.UI.WebControls

Partial Class controles_seguridad_inc_componente
    Inherits Componente

    ''' <summary>
    ''' Id of the parent record whose positions are shown. ViewState keeps it across postbacks, and
    ''' it reads as 0 until first set because a missing entry converts to 0.
    ''' </summary>
    Property a_int_idRegistroSeleccionado As Integer
        Get
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Converts the string to the Integer id and rebinds right away, so the grid switches to the
    ''' new record's positions in the same request.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        a_int_idRegistroSeleccionado = p_str
        s_inicializarControles()
    End Sub
    ''' <summary>
    ''' Binds only on the first request; on postbacks the grid is restored from ViewState and each
    ''' handler rebinds after its own change.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub grd_componente_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_componente.PageIndexChanging
        ' The page index must be set before rebinding, otherwise the grid would render the old
        ' page again.
        grd_componente.PageIndex = e.NewPageIndex
        s_inicializarControles()
    End Sub

    ''' <summary>
    ''' Row commands from grd_componente arrive here with the record id in CommandArgument; any
    ''' command other than "Eliminar" only rebinds.
    ''' </summary>
    Protected Sub grd_historico_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_componente.RowCommand
        Select Case e.CommandName
            Case "Eliminar"
                Dim idRegistro As Integer = CInt(e.CommandArgument)

                '------------------------------------------------------------------------
                '   Desactivación o eliminación
                '   En este ejemplo se hace borrado lógico. Esto se controla por la
                '   columna activo.
                Dim objComponente As New samm_datos.cat_posicion(idRegistro, web.f_int_usuarioActual)
                ' Loads the record by id, marks it inactive and saves it; because the search
                ' filters on active=1, the row disappears on the rebind below.
                objComponente.a_bol_active = False

                objComponente.f_strActivar(Nothing)
        End Select

        '------------------------------------------------------------------------
        '   Construyendo la grilla
        With grd_componente
            ' Rebinds for every command so the grid reflects the deletion.
            .DataSource = f_dtt_tablaBusqueda()
            .DataBind()
        End With

    End Sub

    ''' <summary>
    ''' Binds the grid and also reapplies the container's display styles on every call, unlike
    ''' s_enlazarC, which only rebinds.
    ''' </summary>
    Public Sub s_inicializarControles()

        '------------------------------------------------------------------------
        '   Construyendo la grilla
        With grd_componente
            .DataSource = f_dtt_tablaBusqueda()
            .DataBind()
        End With

        '------------------------------------------------------------------------
        '   Estilos de presentación.
        With div_grilla
            .Style("display") = "table"
            .Style("background-color") = "transparent"
        End With

    End Sub
    ''' <summary>
    ''' Returns active positions of the selected parent with the id, the three dimension ids, the
    ''' component as "componente" and posicion. With id 7, for example, the filter becomes "active=1
    ''' and [id_catalogo.equipo_equipo]=7".
    ''' </summary>
    Private Function f_dtt_tablaBusqueda() As Data.DataTable
        Dim dtt_dimensiones As Data.DataTable = samm_datos.cat_posicion.f_dttcat_posiciones("active=1 and [id_catalogo.equipo_equipo]=" & Me.a_int_idRegistroSeleccionado, "", "id,id_dimension_x,id_dimension_y,id_dimension_z,[cat_catalogo.equipo_componente_catalogo.equipo] as componente,posicion", web.f_str_empresaActual)
        Return dtt_dimensiones
    End Function

    Private Sub s_limpiarControles()
        bus_componentes.ValorSeleccionado = ""
    End Sub

    ''' <summary>
    ''' JavaScriptStringEncode keeps quotes or line breaks in the message from breaking the alert
    ''' string literal; with the fixed key, only the first message registered in a request is
    ''' emitted.
    ''' </summary>
    Private Sub s_mostrarMensaje(ByVal p_str_mensaje As String)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "mensaje_componente", "alert('" & System.Web.HttpUtility.JavaScriptStringEncode(p_str_mensaje) & "');", True)
    End Sub
    ''' <summary>
    ''' Delegates to s_establecerParametro, so binding by id also stores the id and refreshes the
    ''' grid.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_int_idRegistro As Integer)
        MyBase.s_enlazar(p_int_idRegistro)

        s_establecerParametro(p_int_idRegistro)
    End Sub

    Private Sub s_enlazarC()
        grd_componente.DataSource = f_dtt_tablaBusqueda()
        grd_componente.DataBind()
    End Sub
    Private Sub establecerToolTipAyuda()
        ' Help text for the selector comes from the res_campoAyuda resource entry cat_componente.
        bus_componentes.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_componente")
    End Sub
    Private Sub quitarToolTipAyuda()
        bus_componentes.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Acts only when the selector holds a positive value, and shows any result other than the
    ''' success marker as an alert. It then clears the selector text, sets its value to -1 and
    ''' rebinds.
    ''' </summary>
    Protected Sub btn_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_agregar.Click
        Dim strResultado As String = ""
        '------------------------------------------------------------------------------
        '   Se agregan las componentes seleccionados.
        '------------------------------------------------------------------------------

        If bus_componentes.ValorSeleccionado > 0 Then
            strResultado = f_str_insertar(bus_componentes.ValorSeleccionado)
            ' "Registro insertado" is the success marker that f_str_insertar substitutes for an
            ' empty insert result.
            If strResultado <> "Registro insertado" Then
                s_mostrarMensaje(strResultado)
            End If

            bus_componentes.a_str_texto = ""
            bus_componentes.ValorSeleccionado = -1
            s_enlazarC()

        End If
    End Sub

    ''' <summary>
    ''' Creates a record linking the selected parent to the chosen component. An empty result from
    ''' f_strInsertar means success and is turned into "Registro insertado"; any other text is
    ''' returned unchanged.
    ''' </summary>
    Private Function f_str_insertar(ByVal idEquipoComponente As Integer) As String
        Dim strResultado As String = ""

        Dim objComponente As New samm_datos.cat_posicion(web.f_int_usuarioActual)

        objComponente.a_int_id_catalogo_equipo_equipo = a_int_idRegistroSeleccionado
        objComponente.a_int_id_catalogo_equipo_componente = idEquipoComponente

        strResultado &= objComponente.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_posicion"), Nothing)
        If strResultado = "" Then
            strResultado = "Registro insertado"
        End If

        Return strResultado
    End Function

    ''' <summary>
    ''' Saves each row in grd_componente.Rows, which holds only the rows of the current page, from
    ''' its dropdowns and position text. Returns "" when all saves succeed; otherwise it returns the
    ''' first non-empty message and stops, leaving later rows unsaved.
    ''' </summary>
    Private Function f_str_Actualizar() As String
        Dim strResultado As String = ""
        For Each fila As GridViewRow In grd_componente.Rows
            Dim ctrl_dimensionX, ctrl_dimensionY, ctrl_dimensionZ As DropDownList
            ctrl_dimensionX = fila.FindControl("drp_dimensionX")
            ctrl_dimensionY = fila.FindControl("drp_dimensionY")
            ctrl_dimensionZ = fila.FindControl("drp_dimensionZ")
            Dim Lbl_id As Label = CType(fila.FindControl("lbl_idRegistro"), Label)
            Dim idRegistro As Integer = Lbl_id.Text
            Dim ctrl_posicion As TextBox = CType(fila.FindControl("txt_posicion"), TextBox)

            Dim objEquipoDatos As New samm_datos.cat_posicion(idRegistro, web.f_int_usuarioActual)
            ' A list left on the "-seleccione-" entry saves the value 0.
            objEquipoDatos.a_int_id_dimension_x = ctrl_dimensionX.SelectedValue
            objEquipoDatos.a_int_id_dimension_y = ctrl_dimensionY.SelectedValue
            objEquipoDatos.a_int_id_dimension_z = ctrl_dimensionZ.SelectedValue

            objEquipoDatos.a_str_posicion = ctrl_posicion.Text

            strResultado &= objEquipoDatos.f_strActualizar(Nothing)
            If strResultado <> "" Then
                Exit For
            End If
        Next

        Return strResultado
    End Function
    Protected Sub btn_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_actualizar.Click
        ' After saving, the selector is reset and the grid is rebound, so the rows show the stored
        ' values again.
        Dim strResultado As String = f_str_Actualizar()
        If strResultado <> "" Then
            s_mostrarMensaje(strResultado)
        End If
        bus_componentes.a_str_texto = ""
        bus_componentes.ValorSeleccionado = -1
        s_enlazarC()

    End Sub
    Protected Sub grd_componente_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_componente.RowDataBound
        ' Only data rows contain the template controls; header and footer rows are skipped.
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim ctrl_dimensionX As DropDownList = e.Row.FindControl("drp_dimensionX")
            Dim ctrl_dimensionY As DropDownList = e.Row.FindControl("drp_dimensionY")
            Dim ctrl_dimensionZ As DropDownList = e.Row.FindControl("drp_dimensionZ")

            Dim ctrl_posicion As TextBox = e.Row.FindControl("txt_posicion")

            Dim ctrl_labelDimX As Label
            Dim ctrl_labelDimY As Label
            Dim ctrl_labelDimZ As Label
            ctrl_labelDimX = e.Row.FindControl("lbl_dimX")
            ctrl_labelDimY = e.Row.FindControl("lbl_dimY")
            ctrl_labelDimZ = e.Row.FindControl("lbl_dimZ")

            ' Each list draws from the dimension catalog filtered by its own aplicaEnX, aplicaEnY
            ' or aplicaEnZ flag, with the placeholder added by f_dtt_datosDrop.
            ctrl_dimensionX.DataSource = f_dtt_datosDrop(samm_datos.cat_dimension.f_dttcat_dimensiones("aplicaEnX=1", "", "id,dimension", web.f_str_empresaActual))

            ctrl_dimensionX.DataTextField = "dimension"
            ctrl_dimensionX.DataValueField = "id"
            ctrl_dimensionX.DataBind()

            ctrl_dimensionY.DataSource = f_dtt_datosDrop(samm_datos.cat_dimension.f_dttcat_dimensiones("aplicaEnY=1", "", "id,dimension", web.f_str_empresaActual))
            ctrl_dimensionY.DataTextField = "dimension"
            ctrl_dimensionY.DataValueField = "id"
            ctrl_dimensionY.DataBind()

            ctrl_dimensionZ.DataSource = f_dtt_datosDrop(samm_datos.cat_dimension.f_dttcat_dimensiones("aplicaEnZ=1", "", "id,dimension", web.f_str_empresaActual))
            ctrl_dimensionZ.DataTextField = "dimension"
            ctrl_dimensionZ.DataValueField = "id"
            ctrl_dimensionZ.DataBind()

            ' Selects the stored dimension only when it exists in the list; otherwise the first
            ' item, the placeholder, stays selected. For example, label "5" with no item 5 leaves
            ' "-seleccione-" shown.
            If Not IsNothing(ctrl_dimensionX.Items.FindByValue(ctrl_labelDimX.Text)) Then
                ctrl_dimensionX.SelectedValue = ctrl_labelDimX.Text
            End If
            If Not IsNothing(ctrl_dimensionY.Items.FindByValue(ctrl_labelDimY.Text)) Then
                ctrl_dimensionY.SelectedValue = ctrl_labelDimY.Text
            End If
            If Not IsNothing(ctrl_dimensionZ.Items.FindByValue(ctrl_labelDimZ.Text)) Then
                ctrl_dimensionZ.SelectedValue = ctrl_labelDimZ.Text
            End If


            ' All three lists call the same client function with the ids of the three lists and
            ' the position box, so a change in any one of them passes the full set.
            ctrl_dimensionX.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & ctrl_dimensionX.ClientID & "','" & ctrl_dimensionY.ClientID & "', '" & ctrl_dimensionZ.ClientID & "','" & ctrl_posicion.ClientID & "');"
            ctrl_dimensionY.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & ctrl_dimensionX.ClientID & "','" & ctrl_dimensionY.ClientID & "', '" & ctrl_dimensionZ.ClientID & "','" & ctrl_posicion.ClientID & "');"
            ctrl_dimensionZ.Attributes("onChange") = "javascript:sugerirNombrePosicion('" & ctrl_dimensionX.ClientID & "','" & ctrl_dimensionY.ClientID & "', '" & ctrl_dimensionZ.ClientID & "','" & ctrl_posicion.ClientID & "');"

        End If
    End Sub

    ''' <summary>
    ''' Copies id and dimension into a new table after a leading row with id "0" and "-seleccione-".
    ''' Two source rows give three rows, and an empty source gives only the placeholder. The columns
    ''' are untyped, so they hold strings.
    ''' </summary>
    Function f_dtt_datosDrop(ByVal p_dtt_datos As DataTable) As DataTable
        Dim dtt_datos As New DataTable
        dtt_datos.Columns.Add("id")
        dtt_datos.Columns.Add("dimension")

        Dim drw_data As DataRow

        drw_data = dtt_datos.NewRow
        drw_data("id") = "0"
        drw_data("dimension") = "-seleccione-"
        dtt_datos.Rows.Add(drw_data)

        For Each fila As DataRow In p_dtt_datos.Rows
            drw_data = dtt_datos.NewRow
            drw_data("id") = fila("id")
            drw_data("dimension") = fila("dimension")
            dtt_datos.Rows.Add(drw_data)
        Next

        Return dtt_datos
    End Function
End Class
