Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web
Partial Class controles_cat_pop_valoresDefectoAtributos
    Inherits Componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Binds the record's active, non-variable attributes into the grid by their order. Each row
    ''' then shows the editor that matches its type id, fills that editor from the stored value, and
    ''' gets an order dropdown. s_guardarValores reads these same controls back.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = p_str
        ' The select lists id_atributo as the second column; the list and checklist branches later
        ' read it by position through ItemArray(1).
        Dim dt As DataTable = cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("cat_atributo_esVariable=0 and active=1 and cat_atributo_id_tipoAtributo != 7 and [id_catalogo.equipo]=" & a_int_idRegistro, " orden asc ", "id,id_atributo,[catalogo.equipo_atributo] as catalogo_atributo,orden, cat_atributo_atributo as atributo,valorMinimo,valorMaximo,cat_atributo_id_tipoAtributo as id_tipo", web.f_str_empresaActual("cat_catalogo.equipo"))
        grd_valores.DataSource = dt
        grd_valores.DataBind()
        Dim fila As GridViewRow
        For Each fila In grd_valores.Rows
            Dim lbl_id As Label = CType(fila.FindControl("lbl_id_tipo"), Label)
            Dim str As String = ""

            ' The stored default value is held in this textbox for every row; the list, date and
            ' checklist editors take their starting value from its text.
            Dim txtValor As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)

            ' The label text is compared with numbers, so VB converts it to a number; a
            ' non-numeric text would throw.
            If (lbl_id.Text = 6) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                txt.TextMode = TextBoxMode.MultiLine
                txt.Style.Item("margin") = "0px"
                txt.Style.Item("width") = "146px"
                txt.Style.Item("height") = "47px"
                txt.Visible = True
            End If

            If (lbl_id.Text = 1) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                txt.Visible = True
            End If

            If (lbl_id.Text = 8) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                txt.Visible = True
            End If
            ' For types 4, 9 and 10, the row is looked up in the bound table by its id to get
            ' id_atributo, and the dropdown is filled with that attribute's options.
            If lbl_id.Text = 4 Or lbl_id.Text = 9 Or lbl_id.Text = 10 Then
                Dim drp As DropDownList = CType(fila.FindControl("drpValor"), DropDownList)
                Dim dttbl As DataTable
                dttbl = dt
                Dim lbl_id_atributo As Label = CType(fila.FindControl("lbl_id"), Label)
                Dim drw As DataRow() = dttbl.Select("id = " & Convert.ToInt64(lbl_id_atributo.Text))
                Dim id_atributo As Integer = drw(0).ItemArray(1).ToString
                s_bindControl(id_atributo, drp)
                drp.Visible = True


                ' The stored value is an option id. Placeholder text or an empty value leaves the
                ' dropdown on its first entry; otherwise the id must exist among the bound
                ' options.
                If (Not txtValor.Text = "Seleccione de una Lista") AndAlso (Not txtValor.Text = "") Then
                    Dim valor As Integer

                    valor = Convert.ToInt64(txtValor.Text)
                    drp.SelectedValue = valor
                End If
            End If

            If lbl_id.Text = 3 Then
                Dim fecVarible As samm_controles.controles_general_fechaAvanzada = CType(fila.FindControl("fecvalor"), samm_controles.controles_general_fechaAvanzada)

                fecVarible.Visible = True
                ' cargarFecha returns Date.MinValue when the stored text is not a three-part "/"
                ' date.
                fecVarible.FechaSeleccionada = cargarFecha(txtValor.Text)
            End If
            If lbl_id.Text = 5 Then
                Dim chb As CheckBoxList = CType(fila.FindControl("chbValores"), CheckBoxList)
                Dim dttbl As DataTable
                dttbl = dt
                Dim lbl_id_atributo As Label = CType(fila.FindControl("lbl_id"), Label)
                Dim drw As DataRow() = dttbl.Select("id = " & Convert.ToInt64(lbl_id_atributo.Text))
                Dim id_atributo As Integer = drw(0).ItemArray(1).ToString
                s_bindControl(id_atributo, chb)
                chb.Visible = True

                str = txtValor.Text

                ' Stored multi-values are split on "||" or "&&". For example, "||3||5" gives "",
                ' "3" and "5"; the empty first piece matches no item, and items 3 and 5 are
                ' checked.
                Dim Separators() As String = {"||", "&&"}
                Dim Valors() As String = str.Split(Separators, StringSplitOptions.None)
                For i As Integer = 0 To Valors.Length - 1
                    If chb.Items.FindByValue(Valors(i)) IsNot Nothing Then
                        chb.Items.FindByValue(Valors(i)).Selected = True
                    End If

                Next

            End If


            If (lbl_id.Text = 2) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                txt.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
                txt.Visible = True
            End If


            If (lbl_id.Text = 7 Or lbl_id.Text = 11) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                txt.Visible = False
                Dim chb As CheckBoxList = CType(fila.FindControl("chbValores"), CheckBoxList)
                chb.Visible = False
                Dim fecVarible As samm_controles.controles_general_fechaAvanzada = CType(fila.FindControl("fecvalor"), samm_controles.controles_general_fechaAvanzada)
                fecVarible.Visible = False
                Dim drp As DropDownList = CType(fila.FindControl("drpValor"), DropDownList)
                drp.Visible = False

            End If
            ' Every row gets an order list from 1 to N, where N is the number of attributes. With
            ' 4 rows the options are 1 to 4, and the current order is preselected only if it falls
            ' in that range.
            Dim drpOrden As DropDownList = CType(fila.FindControl("drpOrden"), DropDownList)
            drpOrden.Visible = True
            Dim lbl_orden As Label = CType(fila.FindControl("lbl_orden"), Label)
            Dim dt_orden As New DataTable

            dt_orden.Columns.Add("id", GetType(Integer))
            dt_orden.Columns.Add("orden", GetType(String))
            For i As Integer = 1 To dt.Rows.Count
                Dim dr As DataRow
                dr = dt_orden.NewRow
                dr.Item("id") = i
                dr.Item("orden") = i
                dt_orden.Rows.Add(dr)
            Next
            drpOrden.DataSource = dt_orden
            drpOrden.DataTextField = "orden"
            drpOrden.DataValueField = "id"
            drpOrden.DataBind()

            If drpOrden.Items.FindByValue(lbl_orden.Text.Trim()) IsNot Nothing Then
                drpOrden.SelectedValue = Convert.ToInt64(lbl_orden.Text)
            End If
            ' The placeholder, with value 0, is inserted after binding and selection;
            ' s_guardarValores treats 0 as "keep the current order".
            drpOrden.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista, 0))
        Next

    End Sub
    ''' <summary>
    ''' Fills a dropdown with the attribute's options, using the option id as the value. The
    ''' placeholder item is created without a value, so its value equals its text.
    ''' </summary>
    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo = " & p_id_atributo, "id,opcionAtributo", "id,opcionAtributo", "")
        p_drp.DataTextField = "opcionAtributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccioneLista))
    End Sub

    Public Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)

        ' Checklist options are sorted by orden and keyed by option id, which are the ids stored
        ' in the "||"-joined value.
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub
    ''' <summary>
    ''' Splits on "/", pads a one-digit first part with a leading zero and parses the result with
    ''' the current culture, so "5/03/2020" becomes "05/03/2020". Any other part count reaches the
    ''' end of the function and returns the default Date, which is Date.MinValue.
    ''' </summary>
    Function cargarFecha(ByVal fecha As String) As Date

        Dim dia() As String = Split(fecha, "/")
        If Len(dia(0)) = 1 Then

            dia(0) = "0" & dia(0)
        End If
        If dia.Length = 3 Then
            Dim fechaNueva As String = dia(0) & "/" & dia(1) & "/" & dia(2)
            Dim d As Date


            d = Date.Parse(fechaNueva)
            Return d

        End If
    End Function

    ''' <summary>
    ''' Saves every row before raising the accept event with the "valoresDefecto" command.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardarValores()

        MyBase.OnAceptar(New CommandEventArgs("valoresDefecto", True))
    End Sub

    ''' <summary>
    ''' For each grid row, loads the attribute record by its id, sets the value from the editor that
    ''' matches the row's type, sets the order, and updates the record. A type with no branch below
    ''' keeps the value the record loaded with.
    ''' </summary>
    Public Sub s_guardarValores()
        Dim fila As GridViewRow
        For Each fila In grd_valores.Rows

            Dim c_c As New cat_catalogo_equipo_atributo(CType(fila.FindControl("lbl_id"), Label).Text, web.f_int_usuarioActual)
            If (CType(fila.FindControl("lbl_id_tipo"), Label).Text = 1) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                If Not txt.Text = "" Then
                    c_c.a_str_catalogo_equipo_atributo = txt.Text
                Else
                    c_c.a_str_catalogo_equipo_atributo = ""
                End If



            End If

            If (CType(fila.FindControl("lbl_id_tipo"), Label).Text = 3) Then
                Dim txt As samm_controles.controles_general_fechaAvanzada = CType(fila.FindControl("fecvalor"), samm_controles.controles_general_fechaAvanzada)
                Dim fec As Date = txt.FechaSeleccionada
                ' Date.MinValue means no date was chosen, and that case stores 0.
                If (fec <> Date.MinValue) Then
                    c_c.a_str_catalogo_equipo_atributo = txt.FechaSeleccionada.ToString
                Else
                    c_c.a_str_catalogo_equipo_atributo = 0
                End If

            End If

            If CType(fila.FindControl("lbl_id_tipo"), Label).Text = 4 Or CType(fila.FindControl("lbl_id_tipo"), Label).Text = 9 Or CType(fila.FindControl("lbl_id_tipo"), Label).Text = 10 Then
                Dim drp As DropDownList = CType(fila.FindControl("drpValor"), DropDownList)
                ' The dropdown's Text is its selected value, which is the option id.
                If Not drp.Text = "" Then
                    c_c.a_str_catalogo_equipo_atributo = drp.Text
                Else
                    c_c.a_str_catalogo_equipo_atributo = ""
                End If
            End If


            If (CType(fila.FindControl("lbl_id_tipo"), Label).Text = 5) Then
                Dim chbl As CheckBoxList = CType(fila.FindControl("chbValores"), CheckBoxList)
                Dim lista As String = ""

                ' Builds a value with a leading separator. For example, checked items 3 and 5 give
                ' "||3||5", the format the loading code splits.
                For Each item As ListItem In chbl.Items
                    If item.Selected = True Then
                        lista = lista & "||" & item.Value

                    End If
                Next
                ' A CheckBoxList's Text is the value of its first selected item, so it is empty
                ' when nothing is checked, and 0 is stored in that case.
                If Not chbl.Text = "" Then
                    c_c.a_str_catalogo_equipo_atributo = lista
                Else
                    c_c.a_str_catalogo_equipo_atributo = 0
                End If



            End If

            If (CType(fila.FindControl("lbl_id_tipo"), Label).Text = 6) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                If Not txt.Text = "" Then
                    c_c.a_str_catalogo_equipo_atributo = txt.Text
                Else
                    c_c.a_str_catalogo_equipo_atributo = ""
                End If



            End If
            If (CType(fila.FindControl("lbl_id_tipo"), Label).Text = 2) Then
                Dim txt As TextBox = CType(fila.FindControl("txt_valorDefecto"), TextBox)
                If Not txt.Text = "" Then
                    ' The text is parsed as a Double in the current culture and converted back to
                    ' a string, so "1,50" in a comma culture is stored as "1,5".
                    c_c.a_str_catalogo_equipo_atributo = CType(txt.Text, Double)
                Else
                    c_c.a_str_catalogo_equipo_atributo = ""
                End If
            End If

            Dim drpOrden As DropDownList = CType(fila.FindControl("drpOrden"), DropDownList)
            ' The value 0 is the inserted placeholder, and in that case the record keeps its
            ' existing order.
            If Not drpOrden.SelectedValue = 0 Then
                c_c.a_int_orden = CType(drpOrden.SelectedValue, Integer)
            End If


            ' Each row is written on its own, so rows updated before a failing row stay saved.
            c_c.f_strActualizar(Nothing)

        Next
    End Sub
End Class
