' Shows and saves the catalog lines of one event as an editable grid in a user control. s_enlazar
' shows the grid when a_int_idRegistro is positive and calls s_cargarGrilla. That method merges
' the event's saved lines with the catalog lines of the works assigned to the event's team, sorts
' them by subtype and inserts a heading row before each subtype. While the grid binds,
' grd_catalogo_RowDataBound sets each row's quantity key filter and range limits from the matching
' work line, using the team id kept in ViewState. The accept button saves every row through
' s_actualizarCatalogo, which updates existing lines and inserts new ones, and then rebinds the
' grid.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports samm_web
Partial Class controles_dis_inc_detalle
    Inherits Componente

    ''' <summary>
    ''' Returns the request's profile cast to the default profile type; CType throws if
    ''' Context.Profile is of another type.
    ''' </summary>
    Protected ReadOnly Property Profile As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Grid row index kept across postbacks. grd_catalogo_SelectedIndexChanging writes it and
    ''' s_eleminar reads it; an unset ViewState entry converts to 0.
    ''' </summary>
    Public Property a_int_indiceSeleccionado() As Integer
        Get
            Return ViewState("a_int_indiceSeleccionado")
        End Get
        Set(ByVal p_int As Integer)
            ViewState("a_int_indiceSeleccionado") = p_int
        End Set
    End Property

    ''' <summary>
    ''' Team of the loaded event. s_cargarGrilla stores it before the grid binds so that
    ''' grd_catalogo_RowDataBound can limit its work query to that team, and ViewState keeps it
    ''' across postbacks.
    ''' </summary>
    Public Property a_int_idEquipo() As Integer
        Get
            Return ViewState("a_int_idEquipo")
        End Get
        Set(ByVal p_int As Integer)
            ViewState("a_int_idEquipo") = p_int
        End Set
    End Property

    ''' <summary>
    ''' Runs for each bound row. Event lines bind their own id as idObra, so for them the work line
    ''' holding the limits is looked up by catalog. Rows added from work lines carry the work line
    ''' id in idObra and are loaded directly in the last branch.
    ''' </summary>
    Protected Sub grd_catalogo_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_catalogo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim idObra As Label = CType(e.Row.FindControl("lbl_idObra"), Label)
            ' An empty idObra label skips the row; heading rows inserted by
            ' f_dtt_agruparXsubtipoCatalogo never set idObra.
            If idObra.Text <> String.Empty Then
                ' With no event loaded there is no line to look up, so the row keeps its default
                ' key filter and validator.
                If a_int_idRegistro = 0 Then
                    Return
                End If
                Dim dtt As DataTable
                ' Looks up this event's active line for the row's catalog. A non-empty result
                ' means the row is a saved event line rather than one added from the team's works.
                dtt = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & a_int_idRegistro & "  and id_catalogo=" & CType(e.Row.FindControl("lbl_idcatalogo"), Label).Text, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,valorUnitario,total,equipoauxiliar,id_catalogo", web.f_str_empresaActual("dis_evento"))
                If dtt Is Nothing Then
                    Return
                End If
                Dim obraCatalogo As dis_obra_catalogo
                ' When the event already has a line for this catalog, the limits come from the
                ' first active line for the same catalog among the works of the event's team. With
                ' no such work line there are no limits.
                If dtt.Rows.Count <> 0 Then
                    Dim idCatalogo As Integer = CInt(dtt.Rows(0)("id_catalogo"))
                    Dim dtt2 As DataTable
                    ' Searches the active lines of every work linked to the event's team for the
                    ' same catalog. When several match, the first row in subtype order supplies
                    ' the limits.
                    dtt2 = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & a_int_idEquipo & ") and id_catalogo=" & idCatalogo.ToString, "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,'' as valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo", web.f_str_empresaActual("dis_obra"))
                    If dtt2 Is Nothing Then
                        Return
                    End If
                    If dtt2.Rows.Count <> 0 Then
                        Dim idObraReal As Integer = CInt(dtt2.Rows(0)("idObra"))
                        obraCatalogo = New dis_obra_catalogo(idObraReal, web.f_int_usuarioActual)
                        ' The client-side key filter receives the current culture's currency
                        ' decimal separator, so the decimal key it allows matches the server's
                        ' culture.
                        CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"


                        ' A minimum and maximum of 0 both mean no limit is set, so the validator
                        ' is turned off. Setting only a maximum applies the range from 0; a positive
                        ' minimum with no maximum leaves the upper end open.
                        If obraCatalogo.a_dbl_valorMinimo <> 0 Or obraCatalogo.a_dbl_valorMaximo <> 0 Then
                            With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                ' Assigning the Double to the String property formats it with the
                                ' current culture. With a minimum of 2 and a maximum of 10, a
                                ' quantity of 12 fails validation.
                                .MinimumValue = obraCatalogo.a_dbl_valorMinimo
                                .MaximumValue = f_str_valorMaximo(obraCatalogo)
                                .Type = ValidationDataType.Double
                            End With
                        Else
                            With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                .Enabled = False
                            End With
                        End If

                    Else
                        ' No work line has this catalog, so the limits are read from a
                        ' dis_obra_catalogo loaded with id 0.
                        obraCatalogo = New dis_obra_catalogo(0, web.f_int_usuarioActual)
                        CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                        If obraCatalogo.a_dbl_valorMinimo <> 0 Or obraCatalogo.a_dbl_valorMaximo <> 0 Then
                            With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                .MinimumValue = obraCatalogo.a_dbl_valorMinimo
                                .MaximumValue = f_str_valorMaximo(obraCatalogo)
                                .Type = ValidationDataType.Double
                            End With
                        Else
                            With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                                .Enabled = False
                            End With
                        End If
                    End If

                Else
                    ' The event has no line for this catalog, so the row came from a work line and
                    ' idObra already holds that work line's id.
                    obraCatalogo = New dis_obra_catalogo(CInt(idObra.Text), web.f_int_usuarioActual)
                    CType(e.Row.FindControl("txt_cantidad"), TextBox).Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                    If obraCatalogo.a_dbl_valorMinimo <> 0 Or obraCatalogo.a_dbl_valorMaximo <> 0 Then
                        With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                            .MinimumValue = obraCatalogo.a_dbl_valorMinimo
                            .MaximumValue = f_str_valorMaximo(obraCatalogo)
                            .Type = ValidationDataType.Double
                        End With
                    Else
                        With CType(e.Row.FindControl("rnv_cantidad"), RangeValidator)
                            .Enabled = False
                        End With
                    End If
                End If

            End If
        End If
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Rebinding after saving reloads inserted lines with their new ids, so a second click
        ' updates them instead of inserting them again.
        s_actualizarCatalogo()
        s_enlazar(a_int_idRegistro)
    End Sub

    Protected Sub grd_catalogo_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles grd_catalogo.SelectedIndexChanging
        ' Stores the index before the selection changes so it survives for s_eleminar; the index
        ' counts heading rows too.
        a_int_indiceSeleccionado = e.NewSelectedIndex
    End Sub

#Region "Metodos"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' The check reads a_int_idRegistro after the base call, while the grid is loaded with
        ' p_id.
        If a_int_idRegistro > 0 Then
            s_mostrarControles()
            s_cargarGrilla(p_id)
        Else
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_mostrarControles()
        bti_aceptar.Visible = True
        grd_catalogo.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        bti_aceptar.Visible = False
        grd_catalogo.Visible = False
    End Sub

    Private Sub s_cargarGrilla(ByVal p_idEvento As Integer)
        Dim dtt As DataTable
        ' The event is loaded first because its team id filters the work lines and is kept for the
        ' RowDataBound handler that DataBind triggers.
        Dim evento As New capadatos.samm_datos.dis_evento(a_int_idRegistro, 0)
        Me.a_int_idEquipo = evento.a_int_id_equipo
        dtt = dis_evento_catalogo.f_dttdis_evento_catalogos("active=1 and id_evento=" & p_idEvento, "cat_catalogo_id_subtipoCatalogo", "id,id as idObra,cantidad,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,case when valorUnitario is null then 0 else valorUnitario end as 'valorUnitario',total,equipoauxiliar,id_catalogo,observaciones", web.f_str_empresaActual("dis_evento"))
        If dtt.Rows.Count > 0 Then

            ' Lines of every active work of the team. Each catalog missing from the event is added
            ' as an unsaved row with id 0, quantity 0 and unit value 0, and s_actualizarCatalogo
            ' later inserts it.
            Dim dtt2 As DataTable = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & evento.a_int_id_equipo & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad,valorUnitario,'' as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", web.f_str_empresaActual("dis_obra"))
            Dim bolEncontrado As Boolean
            For Each drw As DataRow In dtt2.Rows
                Dim idcatalogo As Integer = CInt(drw("id_catalogo"))
                bolEncontrado = False
                ' The inner loop also scans rows added in earlier passes, so when two works share
                ' a catalog only the first becomes a row.
                For Each drw2 As DataRow In dtt.Rows
                    If drw2("id_catalogo") = idcatalogo Then
                        bolEncontrado = True
                    End If
                Next
                If Not bolEncontrado Then
                    Dim drw3 As DataRow = dtt.NewRow
                    drw3("id") = 0
                    drw3("idObra") = drw("idObra")
                    drw3("cantidad") = 0
                    drw3("catalogo") = drw("catalogo")
                    drw3("subtipo") = drw("subtipo")
                    drw3("equipoauxiliar") = drw("equipoauxiliar")
                    drw3("id_catalogo") = idcatalogo
                    drw3("valorunitario") = 0
                    dtt.Rows.Add(drw3)
                End If
            Next
            ' Both queries sort by subtype so that each subtype forms one run and gets one
            ' heading. Rows added above are placed at the end, so the table is sorted by subtype
            ' again before grouping.
            dtt.DefaultView.Sort = "subtipo"
            dtt = dtt.DefaultView.ToTable()
            f_dtt_agruparXsubtipoCatalogo(dtt)
            grd_catalogo.DataSource = dtt
            grd_catalogo.DataBind()
        Else
            ' With no saved event lines, the team's work lines are shown as they are, all with id
            ' 0.
            dtt = dis_obra_catalogo.f_dttdis_obra_catalogos("active=1 and id_obra in (select id_obra from dis_obra_equipo where active=1 and id_equipo=" & evento.a_int_id_equipo & ")", "cat_catalogo_id_subtipoCatalogo", "0 as id,id as idObra,'' as cantidad, valorUnitario,0.0 as total,0 as equipoauxiliar,cat_catalogo_catalogo as catalogo,cat_catalogo_id_subtipoCatalogo as subtipo,id_catalogo,'' as observaciones", web.f_str_empresaActual("dis_obra"))
            f_dtt_agruparXsubtipoCatalogo(dtt)
            grd_catalogo.DataSource = dtt
            grd_catalogo.DataBind()
        End If

        ' Column 5 is hidden again after every bind.
        grd_catalogo.Columns(5).Visible = False

        If grd_catalogo.Rows.Count > 0 Then
            Dim valor As String = ""
            ' A header text containing a comma is split into the parts before and after the first
            ' comma, which are passed to f_str_textoDesdeArchivoRecurso; text after a second comma
            ' is ignored. This runs only when the grid has rows.
            For Each celda As TableCell In grd_catalogo.HeaderRow.Cells
                valor = celda.Text
                If valor.Contains(",") Then
                    celda.Text = web.f_str_textoDesdeArchivoRecurso(valor.Split(",")(0), valor.Split(",")(1))
                End If
            Next
        End If

    End Sub

    Private Sub s_actualizar()
        Dim objCatalogo As dis_evento_catalogo
        Dim lbl As Label
        Dim txt As TextBox
        ' Saves only rows whose quantity and unit value both pass EsNumero. Each row's event line
        ' is loaded by the id in lbl_id before it is changed.
        For Each row As GridViewRow In grd_catalogo.Rows
            lbl = CType(row.FindControl("lbl_id"), Label)
            objCatalogo = New dis_evento_catalogo(CInt(lbl.Text), web.f_int_usuarioActual)
            txt = CType(row.FindControl("txt_cantidad"), TextBox)
            If EsNumero(CType(txt, TextBox).Text) Then
                objCatalogo.a_dbl_cantidad = CType(txt, TextBox).Text
                txt = CType(row.FindControl("txt_valorUnitario"), TextBox)
                If EsNumero(txt.Text) Then
                    objCatalogo.a_dbl_valorUnitario = CType(txt, TextBox).Text
                    objCatalogo.a_bol_equipoAuxiliar = CType(row.FindControl("chb"), CheckBox).Checked
                    objCatalogo.f_strActualizar(Nothing)
                End If
            End If
        Next
    End Sub

    Private Sub s_eleminar()
        ' Marks the selected row's event line inactive through f_strActivar instead of deleting
        ' it.
        If a_int_indiceSeleccionado > -1 Then
            Dim lbl As Label = CType(grd_catalogo.Rows(a_int_indiceSeleccionado).FindControl("lbl_id"), Label)
            Dim objCatalogo As New dis_evento_catalogo(CInt(lbl.Text), web.f_int_usuarioActual)
            objCatalogo.a_bol_active = False
            objCatalogo.f_strActivar(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Upper end of the quantity range: the item's maximum, or no limit when only a positive
    ''' minimum is set.
    ''' </summary>
    Private Function f_str_valorMaximo(ByVal p_obj_obraCatalogo As dis_obra_catalogo) As String
        ' A minimum of 3 with a maximum of 0 gives 9223372036854775807, which leaves the range
        ' open above. Callers disable the validator before a 0/0 pair reaches here.
        If p_obj_obraCatalogo.a_dbl_valorMaximo = 0 AndAlso p_obj_obraCatalogo.a_dbl_valorMinimo > 0 Then Return Long.MaxValue.ToString
        Return p_obj_obraCatalogo.a_dbl_valorMaximo.ToString
    End Function

    ''' <summary>
    ''' Inserts a heading row before each run of rows with the same subtype, changing the table in
    ''' place. The heading has id, quantities and subtype set to -1 and the subtype's name as
    ''' catalogo. Example: subtypes 1,1,2 become H1,1,1,H2,2. Inserting at i pushes the current row
    ''' to i+1, and i += 1 moves onto it, where the subtype now matches. A leading run of subtype 0
    ''' gets no heading because subtipo starts at 0.
    ''' </summary>
    Private Function f_dtt_agruparXsubtipoCatalogo(ByVal p_dtt As DataTable) As DataTable
        Dim subtipo As Integer = 0
        Dim i As Integer
        Dim drw As DataRow
        i = 0
        While i < p_dtt.Rows.Count
            drw = p_dtt.Rows(i)
            If subtipo <> drw("subtipo") Then
                subtipo = CType(drw("subtipo"), Integer)
                drw = p_dtt.NewRow
                drw("subtipo") = "-1"
                drw("catalogo") = New cat_subtipoCatalogo(subtipo, -1).a_str_subtipoCatalogo
                drw("id") = "-1"
                drw("cantidad") = "-1"
                drw("valorUnitario") = "-1"
                drw("total") = "-1"
                drw("equipoauxiliar") = False
                p_dtt.Rows.InsertAt(drw, i)
            End If
            i += 1
        End While
        Return p_dtt
    End Function

    Private Sub s_actualizarCatalogo()
        Dim objCatalogo As dis_evento_catalogo
        Dim objCatalogoNuevo As dis_evento_catalogo
        Dim txt As TextBox
        Dim idCatalogo As Integer
        Dim cantidad As Double
        Dim valorunitario As Double
        Dim observaciones As String
        ' Heading rows have id -1 and fail both id tests, so they are skipped. Id 0 marks a
        ' catalog taken from the team's works, which is inserted as a new event line.
        For Each row As GridViewRow In grd_catalogo.Rows
            idCatalogo = CInt(CType(row.FindControl("lbl_id"), Label).Text)
            txt = CType(row.FindControl("txt_cantidad"), TextBox)
            If EsNumero(txt.Text) Then
                Double.TryParse(CType(row.FindControl("txt_cantidad"), TextBox).Text, cantidad)
                ' TryParse leaves the unit value at 0 when its text is not a number, so the line
                ' is still saved.
                Double.TryParse(CType(row.FindControl("txt_valorUnitario"), TextBox).Text, valorunitario)
                observaciones = CType(row.FindControl("txt_observaciones"), TextBox).Text
                If idCatalogo > 0 Then
                    objCatalogo = New dis_evento_catalogo(idCatalogo, web.f_int_usuarioActual)
                    objCatalogo.a_dbl_cantidad = cantidad
                    objCatalogo.a_dbl_valorUnitario = valorunitario
                    objCatalogo.a_bol_equipoAuxiliar = CType(row.FindControl("chb"), CheckBox).Checked
                    objCatalogo.a_str_observaciones = observaciones
                    objCatalogo.f_strActualizar(Nothing)
                Else
                    If idCatalogo > -1 Then
                        objCatalogoNuevo = New dis_evento_catalogo(web.f_int_usuarioActual)
                        objCatalogoNuevo.a_dbl_cantidad = cantidad
                        objCatalogoNuevo.a_dbl_valorUnitario = valorunitario
                        objCatalogoNuevo.a_bol_equipoAuxiliar = CType(row.FindControl("chb"), CheckBox).Checked
                        ' idCatalogo is reused here to hold the catalog id from lbl_idcatalogo
                        ' instead of the line id.
                        idCatalogo = CInt(CType(row.FindControl("lbl_idcatalogo"), Label).Text)
                        objCatalogoNuevo.a_int_id_catalogo = idCatalogo
                        objCatalogoNuevo.a_int_id_evento = a_int_idRegistro
                        objCatalogoNuevo.a_str_observaciones = observaciones
                        objCatalogoNuevo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("dis_obra"), Nothing)
                    End If
                End If
            End If
        Next
    End Sub

#End Region
End Class
