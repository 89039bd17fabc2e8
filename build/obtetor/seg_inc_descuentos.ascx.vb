' Edits the minimum and maximum discount for each catalog subtype of one position. s_enlazar
' stores the position id in ViewState and binds one grid row per subtype. It then fills each row's
' two text boxes from the active commission record for that subtype. Saving walks the same grid
' rows. For each row it either updates and reactivates the existing commission record or inserts a
' new one, so the grid must already be bound.
Imports capadatos.samm_datos
Partial Class controles_seg_inc_descuentos
    Inherits Componente

#Region "Propiedades"
    Public Property a_int_idCargo() As Integer
        Get
            Return ViewState("a_int_idCargo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idCargo") = value
        End Set
    End Property
#End Region
#Region "metodos"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        a_int_idCargo = p_id
        s_crearGridView()
        s_cargarDescuentos()
    End Sub
    Private Sub s_crearGridView()
        Dim t_dtt_datos As DataTable = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("", "", "id,subtipoCatalogo,cat_tipoCatalogo_tipoCatalogo", samm_web.web.f_str_empresaActual("cat_subtipoCatalogo"))
        grd_comision.DataSource = t_dtt_datos
        grd_comision.DataBind()
    End Sub
    Private Sub s_cargarDescuentos()
        ' Only active records fill the boxes. The view is refiltered for each grid row by that
        ' row's hidden subtype id.
        Dim t_dtv_descuentos As DataView = New DataView(com_comision.f_dttcom_comisiones("active=1 and id_cargo=" & a_int_idCargo, "1", "id,id_subtipoCatalogo,descuentoMaximo,descuentoMinimo", samm_web.web.f_str_empresaActual("com_comision")))
        Dim t_lbl_id As Label
        Dim t_txt As TextBox
        For Each t_grv_fila As GridViewRow In grd_comision.Rows

            t_lbl_id = CType(t_grv_fila.FindControl("lbl_id"), Label)
            t_dtv_descuentos.RowFilter = "id_subtipoCatalogo=" & t_lbl_id.Text

            t_txt = CType(t_grv_fila.FindControl("txt_minimo"), TextBox)
            ' The keypress handler gets the current culture's currency decimal separator, for
            ' example ',' under es-ES, so typed amounts use that culture's format.
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
            t_txt = CType(t_grv_fila.FindControl("txt_maximo"), TextBox)
            t_txt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
            ' Rows with no matching record keep empty boxes. When several records match, the first
            ' one is used.
            If t_dtv_descuentos.ToTable.Rows.Count > 0 Then
                t_txt = CType(t_grv_fila.FindControl("txt_minimo"), TextBox)
                t_txt.Text = t_dtv_descuentos.ToTable.Rows(0).Item("descuentoMinimo")
                t_txt = CType(t_grv_fila.FindControl("txt_maximo"), TextBox)
                t_txt.Text = t_dtv_descuentos.ToTable.Rows(0).Item("descuentoMaximo")
            End If


        Next
    End Sub
#End Region

#Region "eventos"
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' The label is cleared first because s_guardar appends the message returned by each
        ' insert.
        lbl_mensaje.Text = ""
        s_guardar()
    End Sub
#End Region
#Region "funciones"
    Private Sub s_guardar()
        Dim t_obj_descuentoCargo As com_comision
        Dim t_dtv_descuentos As DataView
        ' Unlike the load, this lookup includes inactive records. A subtype whose record was
        ' deactivated gets that record reused instead of a second one inserted.
        t_dtv_descuentos = New DataView(com_comision.f_dttcom_comisiones("id_cargo=" & a_int_idCargo, "1", "id,id_subtipoCatalogo", samm_web.web.f_str_empresaActual("com_comision")))
        Dim t_int_res As Integer
        Dim t_lbl_id As Label
        Dim t_lista_errores As ArrayList = New ArrayList
        t_int_res = samm_web.web.f_int_usuarioActual
        Dim txt_maximo As TextBox
        Dim txt_minimo As TextBox
        For Each t_grv_fila As GridViewRow In grd_comision.Rows

            t_lbl_id = CType(t_grv_fila.FindControl("lbl_id"), Label)
            t_dtv_descuentos.RowFilter = "id_subtipoCatalogo=" & t_lbl_id.Text

            txt_minimo = CType(t_grv_fila.FindControl("txt_minimo"), TextBox)
            txt_maximo = CType(t_grv_fila.FindControl("txt_maximo"), TextBox)
            If t_dtv_descuentos.ToTable.Rows.Count > 0 Then
                t_obj_descuentoCargo = New com_comision(t_dtv_descuentos.ToTable.Rows(0).Item("id"), t_int_res)
                ' Empty or non-numeric input is stored as 0; for example, 'abc' becomes 0.
                t_obj_descuentoCargo.a_dbl_descuentoMinimo = IIf(IsNumeric(txt_minimo.Text), txt_minimo.Text, 0)
                t_obj_descuentoCargo.a_dbl_descuentoMaximo = IIf(IsNumeric(txt_maximo.Text), txt_maximo.Text, 0)
                t_obj_descuentoCargo.f_strActualizar()
                ' After the values are updated, the record is set active. This makes a previously
                ' inactive record appear again in s_cargarDescuentos.
                t_obj_descuentoCargo.a_bol_active = True
                t_obj_descuentoCargo.f_strActivar()
            Else
                t_obj_descuentoCargo = New com_comision(t_int_res)
                t_obj_descuentoCargo.a_int_id_cargo = a_int_idCargo
                t_obj_descuentoCargo.a_int_id_subTipoCatalogo = t_lbl_id.Text
                t_obj_descuentoCargo.a_dbl_descuentoMinimo = IIf(IsNumeric(txt_minimo.Text), txt_minimo.Text, 0)
                t_obj_descuentoCargo.a_dbl_descuentoMaximo = IIf(IsNumeric(txt_maximo.Text), txt_maximo.Text, 0)
                ' Messages from every insert in the loop are joined together in the label.
                lbl_mensaje.Text &= t_obj_descuentoCargo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("com_comision"))
            End If

        Next
    End Sub
#End Region
End Class
