' Manages the locations of a catalog item within a bodega as a popup control.
' s_establecerParametro reads a "bodega|record" parameter. A record id of 0 leaves the
' new-location form in place. Any other id switches to a grid of that catalog-bodega record's
' locations, with editable stock fields and client-side onchange scripts. On accept, s_guardar
' does one of three things: it inserts a new location (creating the catalog-bodega row first if
' none exists), it reports a duplicate name, or it hands off to s_actualizarLocalizaciones to save
' the grid. The grid is saved only when its totals match the record. a_int_idRegistro and
' a_obj_pop.a_str_parametro carry the parsed ids between these steps.
Imports System.Web.UI.WebControls
Imports samm_web.web

Partial Class controles_gen_pop_localizacion : Inherits Componente
#Region "Propiedades"
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "Sub y Funciones Públicas"
    ''' <summary>
    ''' The parameter must hold at least one "|", or indexing segment 1 fails. For "5|12", segment 0
    ''' ("5") is the bodega id read later by s_guardar, and segment 1 ("12") is the record id. For
    ''' "5|0", no grid is bound and the control stays in new-location mode.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Call MyBase.s_establecerParametro(p_str)
        Call s_inicializarControles()

        If p_str.Split("|")(1) = 0 Then
            a_int_idRegistro = 0
        Else
            a_int_idRegistro = CInt(p_str.Split("|")(1))
        End If

        ' The raw parameter is kept because s_guardar and s_actualizarLocalizaciones get the
        ' bodega id from its first segment, not from a field.
        a_obj_pop.a_str_parametro = p_str

        If a_int_idRegistro <> 0 Then
            Call s_enlazarLocalizacion()
        End If
    End Sub
#End Region

#Region "Procedimientos Privados"
    Private Sub s_enlazarLocalizacion()
        Dim dtt_registro As DataTable
        Dim str_agregarEvtsTxtExistenciasKeyPress As String = ""
        Dim str_agregarEvtsTxtExistenciasMaxKeyPress As String = ""

        ' Edit mode swaps the single-location table for the grid.
        tbl_local.Visible = False
        tbl_localizaciones.Visible = True

        ' A header written as "resource,key" is replaced by the text looked up from that resource
        ' file.
        For Each col As DataControlField In grd_localizaciones.Columns
            If col.Visible And col.HeaderText.Contains(",") Then
                col.HeaderText = f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next

        ' Loads every location linked to this catalog-bodega record, filtered by
        ' id_catalogo_bodega.
        dtt_registro = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones("id_catalogo_bodega =" & a_int_idRegistro, "", "", f_str_empresaActual)
        grd_localizaciones.DataSource = dtt_registro
        grd_localizaciones.DataBind()

        ' The footer is read only when rows were bound, so FooterRow and its labels exist.
        If grd_localizaciones.Rows.Count > 0 Then
            Dim rowExistenciaRestante As GridViewRow
            Dim objLocalizaciones As capadatos.samm_datos.cat_catalogo_bodega


            ' The footer shows the record's bodega name and its stock and maximum stock. The rows
            ' below are expected to add up to these totals.
            objLocalizaciones = New capadatos.samm_datos.cat_catalogo_bodega(a_int_idRegistro, -1)
            CType(grd_localizaciones.FooterRow.FindControl("lbl_bodega"), Label).Text = _
                New capadatos.samm_datos.gen_bodega(objLocalizaciones.a_int_id_bodega, -1).a_str_bodega
            CType(grd_localizaciones.FooterRow.FindControl("lbl_existencia"), Label).Text = objLocalizaciones.a_dbl_existencia
            CType(grd_localizaciones.FooterRow.FindControl("lbl_existenciamaxima"), Label).Text = objLocalizaciones.a_dbl_existenciaMaxima
            objLocalizaciones = Nothing

            ' The first pass sets a numeric-only keypress handler on both text boxes in each row.
            ' It also builds two comma-prefixed lists of their client ids. For example, two rows
            ' give ",'a','b'".
            For Each rowExistenciaRestante In grd_localizaciones.Rows
                Dim txt_existencia As TextBox

                txt_existencia = CType(rowExistenciaRestante.FindControl("txt_existencia"), TextBox)
                txt_existencia.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
                str_agregarEvtsTxtExistenciasKeyPress = str_agregarEvtsTxtExistenciasKeyPress & ",'" & txt_existencia.ClientID & "'"
                txt_existencia = Nothing

                Dim txt_existenciaMax As TextBox
                txt_existenciaMax = CType(rowExistenciaRestante.FindControl("txt_existenciaMaxima"), TextBox)
                txt_existenciaMax.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'');"
                str_agregarEvtsTxtExistenciasMaxKeyPress = str_agregarEvtsTxtExistenciasMaxKeyPress & ",'" & txt_existenciaMax.ClientID & "'"
                txt_existenciaMax = Nothing
            Next

            ' The leading comma is dropped, so ",'a','b'" becomes "'a','b'". Both lists grow
            ' together, so one check covers both.
            If str_agregarEvtsTxtExistenciasKeyPress <> "" Then
                str_agregarEvtsTxtExistenciasKeyPress = str_agregarEvtsTxtExistenciasKeyPress.Remove(0, 1)
                str_agregarEvtsTxtExistenciasMaxKeyPress = str_agregarEvtsTxtExistenciasMaxKeyPress.Remove(0, 1)
            End If


            ' A second pass is needed because each onchange script embeds the complete id list,
            ' which exists only after the first pass. It also passes the client id of the footer
            ' label for that column.
            For Each rowExistenciaRestante In grd_localizaciones.Rows
                CType(rowExistenciaRestante.FindControl("txt_existencia"), TextBox).Attributes.Item("onchange") = "javascript:s_sumarCantidades([" & str_agregarEvtsTxtExistenciasKeyPress & "],'" & CType(grd_localizaciones.FooterRow.FindControl("lbl_exis"), Label).ClientID & "');"
                CType(rowExistenciaRestante.FindControl("txt_existenciaMaxima"), TextBox).Attributes.Item("onchange") = "javascript:s_sumarCantidades([" & str_agregarEvtsTxtExistenciasMaxKeyPress & "],'" & CType(grd_localizaciones.FooterRow.FindControl("lbl_exisMax"), Label).ClientID & "');"
            Next
        End If
    End Sub

    ''' <summary>
    ''' Translates labels and "resource,key" grid headers, binds the catalog picker and hides the
    ''' message. s_establecerParametro runs this before deciding the mode.
    ''' </summary>
    Private Sub s_inicializarControles()
        Me.lbl_localizacion.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_localizacion_localizacion")
        Me.lbl_catalogo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        Me.lbl_existenciaMax.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "gen_localizacion_existenciamaxima")

        For Each col As DataControlField In grd_localizaciones.Columns
            If col.Visible AndAlso col.HeaderText.Contains(",") Then
                col.HeaderText = f_str_textoDesdeArchivoRecurso(col.HeaderText.Split(CChar(","))(0), col.HeaderText.Split(CChar(","))(1))
            End If
        Next

        Me.bus_catalgo.s_enlazar()

        Me.lbl_mensaje.Visible = False

    End Sub

    ''' <summary>
    ''' A message left in lbl_mensaje marks failure. An empty one marks success, which raises
    ''' OnAceptar.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""

        Dim objLocalizacion As capadatos.samm_datos.gen_localizacion = Nothing
        Dim dtt_registro As DataTable
        Dim dtt_catalogoBodega As DataTable
        Dim obj_catalogoBodega As capadatos.samm_datos.cat_catalogo_bodega = Nothing

        ' Finds active locations with the same name for the chosen catalog item in this bodega.
        ' Single quotes are doubled to keep the SQL literal intact, so "O'Neil" is sent as
        ' "O''Neil". The ids pass through CInt before being concatenated.
        dtt_registro = capadatos.samm_datos.gen_localizacion.f_dttgen_localizaciones( _
                            "active=1 and id_catalogo_bodega in (select id from cat_catalogo_bodega where id_catalogo=" & CInt(bus_catalgo.ValorSeleccionado).ToString() & " and id_bodega=" & CInt(a_obj_pop.a_str_parametro.Split("|")(0)).ToString() & ") and localizacion='" & txt_localizacion.Text.Replace("'", "''") & "'", "", "", f_str_empresaActual)

        dtt_catalogoBodega = Nothing

        ' Only a new record with no same-name location is inserted.
        If a_int_idRegistro = 0 And dtt_registro.Rows.Count = 0 Then
            dtt_catalogoBodega = capadatos.samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_bodega= " & CInt(a_obj_pop.a_str_parametro.Split("|")(0)).ToString() & "and id_catalogo=" + CInt(bus_catalgo.ValorSeleccionado).ToString(), "", "", f_str_empresaActual)

            objLocalizacion = New capadatos.samm_datos.gen_localizacion(f_int_usuarioActual)

            With objLocalizacion
                .a_str_localizacion = txt_localizacion.Text
                ' New locations always start with zero stock. An empty maximum counts as zero.
                .a_int_existencia = 0
                ' Val reads leading digits, so "7x" gives 7.
                .a_int_existenciaMaxima = CInt(Val(txt_existenciaMax.Text))

                If a_int_idRegistro = 0 Then
                    ' With no catalog-bodega row for this item and bodega, one is created with
                    ' zero stock and the new maximum. Its new id then links the location.
                    If dtt_catalogoBodega.Rows.Count = 0 Then
                        obj_catalogoBodega = New capadatos.samm_datos.cat_catalogo_bodega(f_int_usuarioActual)

                        obj_catalogoBodega.a_dbl_existencia = .a_int_existencia
                        obj_catalogoBodega.a_dbl_existenciaMaxima = .a_int_existenciaMaxima
                        obj_catalogoBodega.a_int_id_bodega = a_obj_pop.a_str_parametro.Split("|")(0)
                        obj_catalogoBodega.a_int_id_catalogo = bus_catalgo.ValorSeleccionado
                        obj_catalogoBodega.a_dbl_reservado = 0
                        obj_catalogoBodega.a_dbl_enOrdenes = 0
                        obj_catalogoBodega.a_dbl_disponible = 0
                        obj_catalogoBodega.a_str_localizacion = ""

                        ' A non-empty insert message stops the location insert below and is shown
                        ' to the user.
                        lbl_mensaje.Text = obj_catalogoBodega.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                        .a_int_id_catalogo_bodega = obj_catalogoBodega.a_int_id
                    Else
                        .a_int_id_catalogo_bodega = dtt_catalogoBodega.Rows(0).Item("id")
                    End If

                    If lbl_mensaje.Text = "" Then
                        lbl_mensaje.Text = .f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                    End If

                End If
            End With
        ElseIf dtt_registro.Rows.Count > 0 Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "localExistente")
        Else

            ' Edit mode with no duplicate saves the grid. Because lbl_mensaje.Text is passed
            ' ByRef, Visual Basic copies the resulting error back into the label.
            s_actualizarLocalizaciones(lbl_mensaje.Text)
        End If

        ' Success hides the message and raises OnAceptar with command "localizacion" and argument
        ' "nuevo".
        If lbl_mensaje.Text <> "" Then
            lbl_mensaje.Visible = True
        Else
            lbl_mensaje.Visible = False
            OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("localizacion", "nuevo"))
        End If
    End Sub


    ''' <summary>
    ''' Loads each row's location by the id in lbl_idLoc. It sets and sums stock and maximum only
    ''' from numeric text; non-numeric text keeps the loaded value and adds nothing. Saving happens
    ''' only when both sums equal the catalog-bodega record's totals. For example, with a total of
    ''' 10, rows 4 and 6 are saved, while rows 4 and 5 save nothing and set the mismatch message.
    ''' </summary>
    Private Sub s_actualizarLocalizaciones(ByRef p_str_error As String)
        Dim int_existenciaLoc As Integer
        Dim int_existenciaMaxLoc As Integer
        Dim objLocalizaciones As capadatos.samm_datos.cat_catalogo_bodega
        Dim int_idUsuario As Integer
        Dim arg_localizacion As New ArrayList
        Dim objLocalizacion As capadatos.samm_datos.gen_localizacion


        int_idUsuario = f_int_usuarioActual()
        objLocalizacion = Nothing
        int_existenciaLoc = 0
        int_existenciaMaxLoc = 0

        Dim lbl_idLoc As Label = Nothing
        Dim txt_cantidad As TextBox = Nothing

        For Each row As GridViewRow In grd_localizaciones.Rows
            lbl_idLoc = CType(row.FindControl("lbl_idLoc"), Label)

            txt_cantidad = CType(row.FindControl("txt_existencia"), TextBox)
            objLocalizacion = New capadatos.samm_datos.gen_localizacion(CInt(lbl_idLoc.Text), int_idUsuario)
            If IsNumeric(txt_cantidad.Text) Then
                objLocalizacion.a_int_existencia = CInt(txt_cantidad.Text)
                int_existenciaLoc += txt_cantidad.Text
            End If

            txt_cantidad = CType(row.FindControl("txt_existenciamaxima"), TextBox)
            If IsNumeric(txt_cantidad.Text) Then
                objLocalizacion.a_int_existenciaMaxima = CInt(txt_cantidad.Text)
                int_existenciaMaxLoc += txt_cantidad.Text
            End If

            arg_localizacion.Add(objLocalizacion)
        Next

        objLocalizaciones = New capadatos.samm_datos.cat_catalogo_bodega(a_int_idRegistro, -1)

        If objLocalizaciones.a_dbl_existencia = int_existenciaLoc And objLocalizaciones.a_dbl_existenciaMaxima = int_existenciaMaxLoc Then
            For Each objLoc As capadatos.samm_datos.gen_localizacion In arg_localizacion
                ' Once one update returns a message, the remaining locations are skipped.
                If p_str_error = "" Then
                    p_str_error = p_str_error & objLoc.f_strActualizar(Nothing)
                End If
            Next
        Else
            p_str_error = "las existencias de las localizaciones no coinciden con la existencia de la bodega"
        End If

        objLocalizaciones = Nothing

    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Saving requires either a chosen catalog item in new mode or a visible grid in edit mode.
    ''' Otherwise the "no catalog" message is shown. And and Or evaluate both sides.
    ''' </summary>
    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnAceptar.Click
        If (bus_catalgo.ValorSeleccionado > 0 And a_int_idRegistro = 0) Or (grd_localizaciones.Visible And a_int_idRegistro > 0) Then
            Call s_guardar()
        Else
            Me.lbl_mensaje.Visible = True
            Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "localizacionsincatalogo")
        End If
    End Sub

#End Region
End Class
