Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_web

Namespace samm_controles
Partial Class controles_rep_filtro
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Report id kept in ViewState so it survives postbacks; every loader in the control reads it.
    ''' Before anything is stored, ViewState returns Nothing, which converts to 0 for an Integer, so
    ''' the getter then reports no report.
    ''' </summary>
    Public Property a_int_idReporte() As Integer
        Get
            Return ViewState("a_int_idReporte")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idReporte") = value
        End Set
    End Property

    Public Event filtro As EventHandler

    ''' <summary>
    ''' The filter is built only on the first request. The order matters: s_cargarGrilla binds
    ''' grd_filtro first, because s_colocarValores and s_establecerPropiedadesEspeciales search its
    ''' Items. s_enlazarOpciones fills the options list, and s_actualizarDrop fills the chart types
    ''' before the URL values are written back into the editors.
    ''' </summary>
    Protected Sub page_load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' In a VB string comparison a missing key (Nothing) equals "", so an absent or empty
            ' "r" both lead to 0. A non-numeric "r" fails the Integer conversion in the assignment
            ' below.
            If Request.QueryString("r") <> "" Then
                Me.a_int_idReporte = Request.QueryString("r")
            Else
                Me.a_int_idReporte = 0
            End If
            ' Only a positive report id shows the filter table and loads data; 0 or a negative id
            ' just hides it.
            If Me.a_int_idReporte > 0 Then
                tbl_filtro.Visible = True
                s_cargarGrilla()
                s_enlazarOpciones()
                s_actualizarDrop(a_int_idReporte)
                ' bti_aceptar_Click always appends acep=1, so the panel opens collapsed after a
                ' filter has been applied and expanded on a fresh visit.
                clp_filtro.Collapsed = (Request.QueryString("acep") = "1")
                ' The export checkbox is shown only when the report code is exactly "CONSULTAS";
                ' otherwise it stays hidden and bti_aceptar_Click always redirects.
                chb_exportar.Visible = (New samm_datos.rep_reporte(Me.a_int_idReporte, -1).a_str_reporte_codigo = "CONSULTAS")
                s_colocarValores()
            Else
                tbl_filtro.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refills the editors from the current URL. For each key=value pair it scans the DataList rows
    ''' and writes the value into the first visible editor whose lbl_campo text contains the key.
    ''' Editors are tried in this order: text, number, date, multiple search, single search, bit.
    ''' The navigation keys t, r, key, id, acep and p are skipped. Because the match is by
    ''' substring, the key "fecha" also matches a label such as "fecha_inicio". Exit For stops the
    ''' row scan at the first match, so each key fills at most one row.
    ''' </summary>
    Public Sub s_colocarValores()
        '******************************************************************************
        'Descripción: recorre los items del datalist rellenando los campos del filtro
        '             con los valores pasados en la url
        'Fecha Creación: 04/Sep/2007
        '******************************************************************************
        Dim l_bus_avanzada As busquedaAvanzada
        Dim l_fec_fecha As fechaAvanzada
        Dim l_lbl_campo As Label
        Dim l_bus_multiple As controles_general_busquedaAvanzadaMultiple
        Dim l_rbl_bit As RadioButtonList
        Dim l_str_url As String = f_str_urlActual()
        Dim l_str_val As String = ""
        ' QueryString.ToString returns the URL-encoded form of the pairs, which is why the date
        ' and list branches below turn "%2f" and "%2c" back into "/" and ",".
        Dim l_str_values As String = Request.QueryString.ToString
        'Sep 11/08 solo se buscan los valores para la query string
        Dim l_arr_values As String() = l_str_values.Split("&")
        For Each l_str_value As String In l_arr_values
            ' Splitting on "=" gives the key at index 0 and the still-encoded value at index 1.
            Dim l_arr_campos() As String = l_str_value.Split("=")
            If l_arr_campos.Length > 0 Then
                ' The key is recomputed for every row. Cutting it at the first "+" makes a key
                ' sent as "campo+" (an encoded trailing space) match the label "campo".
                For Each i As DataListItem In Me.grd_filtro.Items
                    'Sep13/09 el caracter + se puso para reemplazar el caracter espacio e indicar
                    'como busqueda exacta los campos numericos
                    Dim l_str_col As String = l_arr_campos(0).Split("+")(0).ToString
                    'col2 - buscar la diferencia y aplicar solo a los que si tienen campo
                    If System.Array.IndexOf(New String() {"t", "r", "key", "id", "acep", "p"}, l_str_col) < 0 Then
                        ' The match flag is set again by each editor check in this row, so a match
                        ' found in an earlier row never carries over.
                        Dim loBolExistePropiedad As Boolean = False
                        Dim l_txt_valor As TextBox = CType(i.FindControl("txt_texto"), TextBox)
                        ' Text editor: the value is copied as it appears in the encoded query
                        ' string, without decoding.
                        If l_txt_valor.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then
                                l_txt_valor.Text = l_arr_campos(1).ToString
                                Exit For
                            End If
                        End If
                        ' Number editor: it is checked only if the text editor did not match,
                        ' because a match leaves the row loop.
                        l_txt_valor = CType(i.FindControl("txt_numero"), TextBox)
                        If l_txt_valor.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then
                                l_txt_valor.Text = l_arr_campos(1).ToString
                                Exit For
                            End If
                        End If
                        ' Date editor: it is checked after the text and number editors.
                        l_fec_fecha = CType(i.FindControl("fec_fecha"), fechaAvanzada)
                        If l_fec_fecha.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then
                                ' The slashes are restored and the "+" signs removed, so
                                ' "dd%2fMM%2fyyyy" becomes "dd/MM/yyyy". CDate then parses it with
                                ' the current culture, and the result is reformatted as
                                ' dd/MM/yyyy.
                                Dim l_str_valor As String = l_arr_campos(1).ToString.Replace("%2f", "/").ToString
                                l_str_valor = l_str_valor.Replace("+", "")

                                l_fec_fecha.FechaSeleccionada = Format(CDate(l_str_valor), "dd/MM/yyyy")
                                Exit For
                            End If
                        End If
                        l_bus_multiple = CType(i.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)
                        ' Multiple search editor: the postback flag is set on every visible
                        ' multiple search that is examined, even when its label does not match the
                        ' key.
                        If l_bus_multiple.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            l_bus_multiple.a_bol_postBack = True
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then

                                ' Encoded commas are restored, so "3%2c7" becomes "3,7". s_enlazar
                                ' then rebinds the control so that both ids show as selected.
                                Dim l_str_valor As String = l_arr_campos(1).ToString.Replace("%2c", ",").ToString
                                l_bus_multiple.ValorSeleccionado = l_str_valor
                                l_bus_multiple.s_enlazar()
                                Exit For
                            End If
                        End If
                        ' Single search editor: only the encoded commas are restored, and the
                        ' control is not rebound here.
                        l_bus_avanzada = CType(i.FindControl("bus_avanzada"), busquedaAvanzada)
                        If l_bus_avanzada.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then
                                Dim l_str_valor As String = l_arr_campos(1).ToString.Replace("%2c", ",").ToString
                                l_bus_avanzada.ValorSeleccionado = l_str_valor
                                Exit For
                            End If
                        End If
                        ' Bit editor: the raw value is assigned to SelectedValue, so it has to
                        ' equal one of the radio list's item values.
                        l_rbl_bit = CType(i.FindControl("rbl_bit"), RadioButtonList)
                        If l_rbl_bit.Visible Then
                            l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                            loBolExistePropiedad = l_lbl_campo.Text.Contains(l_str_col)
                            If loBolExistePropiedad Then
                                Dim l_str_valor As String = l_arr_campos(1).ToString.Replace("%2c", ",").ToString
                                l_rbl_bit.SelectedValue = l_arr_campos(1).ToString
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the report's options for the current company. If there are none, the label and the
    ''' list are hidden. Otherwise the list is bound with opcionreporte as the text and
    ''' opcionreporte_codigo as the value, and items are checked from the session string
    ''' "codigo.texto|codigo.texto". If that string is empty, the rows flagged as defaults are
    ''' checked instead and also saved to session, so the next read finds them.
    ''' </summary>
    Public Sub s_enlazarOpciones()
        '******************************************************************************
        'Descripción: enlaza los opciones al control de seleccion multiple
        '             pasadas en la url, de lo contrario carta el valor por defecto
        'Fecha Creación: Ene/14/14
        '******************************************************************************

        Dim loDtaOpciones As DataTable
        Dim l_str_opciones As String
        Dim l_str_opcion As String

        ' The filter only restricts id_reporte; the selected columns include "defecto", which the
        ' default branch below reads.
        loDtaOpciones = samm_datos.rep_opcionReporte.f_dttrep_opcionReportes("id_reporte=" & Me.a_int_idReporte, "", "id, opcionReporte, opcionReporte_codigo,defecto", web.f_str_empresaActual("rep_opcionReporte"))

        If loDtaOpciones.Rows.Count = 0 Then
            lbl_opciones.Visible = False
            cblOpciones.Visible = False
        Else

            lbl_opciones.Visible = True
            cblOpciones.Visible = True

            cblOpciones.DataSource = loDtaOpciones
            cblOpciones.DataTextField = "opcionreporte"
            cblOpciones.DataValueField = "opcionreporte_codigo"
            cblOpciones.DataBind()

            ' The session key includes the report id from "r", so each report keeps its own
            ' choices. After the user accepts with nothing checked, f_str_opciones stores "-1",
            ' which is not empty. The defaults are then not applied again, and every item stays
            ' unchecked.
            l_str_opciones = f_str_getopcionesReporte()

            ' establecer las opciones guardadas en el session
            If l_str_opciones <> "" Then

                ' recorrer las solicitados y seleccionar los existentes
                For Each l_str_opcion In l_str_opciones.Split("|")

                    ' Only the code before the first "." is used to find an item, so "A.Uno"
                    ' checks the item whose value is "A". Codes with no matching item are ignored.
                    If Not cblOpciones.Items.FindByValue(l_str_opcion.Split(".")(0)) Is Nothing Then
                        cblOpciones.Items.FindByValue(l_str_opcion.Split(".")(0)).Selected = True
                    End If

                Next

            Else

                ' si no hay opciones cargadas, se cargan los opciones con valor por defecto
                For Each loDrOpcion As DataRow In loDtaOpciones.Rows
                    ' The "defecto" column must convert to Boolean; only rows where it is true are
                    ' added to the default string.
                    If CType(loDrOpcion("defecto"), Boolean) Then
                        ' Each default starts with "|", so two defaults A/Uno and B/Dos build
                        ' "|A.Uno|B.Dos". The Substring(1) below removes the leading bar before
                        ' saving.
                        l_str_opciones &= "|" & loDrOpcion("opcionreporte_codigo") & "." & loDrOpcion("opcionreporte")
                    End If
                Next

                ' si hay opciones cargadas con valor a defecto
                If l_str_opciones <> "" Then

                    ' setear las opciones
                    s_setopcionesReporte(l_str_opciones.Substring(1))

                    'checkear los opciones
                    For Each l_str_opcion In l_str_opciones.Split("|")
                        If Not cblOpciones.Items.FindByValue(l_str_opcion.Split(".")(0)) Is Nothing Then
                            cblOpciones.Items.FindByValue(l_str_opcion.Split(".")(0)).Selected = True
                        End If
                    Next

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the parameter rows. It sets the panel titles, preselects the top value, and shows the
    ''' top and chart rows when the report has indicators. It loads the fields flagged esParametro,
    ''' adds the tipo, label and valor_2 columns, then fills in a resource label, a type code and
    ''' default values for each field. Finally it binds the DataList and applies the special
    ''' properties, which need the bound items.
    ''' </summary>
    Public Sub s_cargarGrilla()
        '******************************************************************************
        'Descripción: define el origen de datos y lo enlaza con el datalist
        'Fecha Creación: 17/12/2006
        'Modificaciones:
        'Ago 23/09: adición del ordenamiento
        '******************************************************************************
        '******************************************************************************
        Dim loDtaCampos, loDtaOpciones As DataTable
        Dim loDrCampo As DataRow
        ' The report is read for the current user, and its name is upper-cased into both the
        ' expanded and the collapsed captions.
        Dim l_rep_Reporte As New samm_datos.rep_reporte(Me.a_int_idReporte, web.f_int_usuarioActual)
        clp_filtro.ExpandedText = web.f_str_textoDesdeArchivoRecurso("res_reportes", "filtro") & l_rep_Reporte.a_str_reporte.ToUpper
        clp_filtro.CollapsedText = web.f_str_textoDesdeArchivoRecurso("res_reportes", "filtro") & l_rep_Reporte.a_str_reporte.ToUpper

        ' A "top" value from a previous accept is restored; it must be one of the drop-down's
        ' values.
        If Request.QueryString("top") <> "" Then
            Me.drp_topIndicador.SelectedValue = Request.QueryString("top")
        End If

        ' Any indicator row for this report turns on both the top selector and the chart type row.
        ' With none, both stay hidden, and bti_aceptar_Click then adds neither parameter.
        loDtaOpciones = samm_datos.rep_indicador.f_dttrep_indicadores("id_reporte=" & Me.a_int_idReporte, "", "id", web.f_str_empresaActual("rep_indicador"))
        If loDtaOpciones.Rows.Count > 0 Then
            tr_topIndicador.Visible = True
            trOpcionesIndicador.Visible = True
        Else
            trOpcionesIndicador.Visible = False
            tr_topIndicador.Visible = False
        End If

        ' The aliases fix the column names used below: campo, id_tipo, valor and tabla. "filtro"
        ' holds campoReporte_codigo, which date fields use as a day offset when it is numeric.
        loDtaCampos = samm_datos.rep_campoReporte.f_dttrep_campoReportes("esParametro=1 and id_reporte=" & Me.a_int_idReporte, "", "id,campoReporte as campo,id_tipocamporeporte as id_tipo,rep_reporte_reporte,valorDefecto as valor,tabla,campoReporte_codigo as filtro", web.f_str_empresaActual("rep_reporte"))
        loDtaCampos.Columns.Add("tipo")
        loDtaCampos.Columns.Add("label")
        loDtaCampos.Columns.Add("valor_2")
        For Each loDrCampo In loDtaCampos.Rows
            ' Labels come from resources named after the table, with dots turned into underscores.
            ' Text and list fields on seg_usuario use the key "nombre". Fields named "id" use the
            ' table name minus its first four characters, so "ter_tercero" gives "tercero". All
            ' other fields use the field name in lower case.
            If CBool(loDrCampo("tabla") = "seg_usuario") AndAlso (loDrCampo("id_tipo") = enu_tipoCampoReporte.Texto Or loDrCampo("id_tipo") = enu_tipoCampoReporte.Lista) Then
                loDrCampo("label") = web.f_str_textoRecurso("nombre", loDrCampo("tabla").ToString.Replace(".", "_"), False)
            ElseIf loDrCampo("campo") = "id" Then
                loDrCampo("label") = web.f_str_textoRecurso(loDrCampo("tabla").ToString.Replace(".", "_").Substring(4), loDrCampo("tabla").ToString.Replace(".", "_"), False)
            Else
                loDrCampo("label") = web.f_str_textoRecurso(loDrCampo("campo").ToString.ToLower.Replace(".", "_"), loDrCampo("tabla").ToString.Replace(".", "_"), False)
            End If

            ' The tipo column gets a short code for each id_tipo value; types not listed below
            ' keep tipo empty.
            If loDrCampo("id_tipo") = enu_tipoCampoReporte.Texto Then
                loDrCampo("tipo") = "texto"
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.MultiselectTabla Then
                loDrCampo("tipo") = "mul"
                loDrCampo("tabla") = loDrCampo("tabla")
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.FechaHora Then
                loDrCampo("tipo") = "fh"
                ' On a first visit (no acep), a numeric offset N builds a range around now. When
                ' N>0 the range runs from now to now+N days; when N<=0 it runs from now+N to now.
                ' For example, N=-7 gives valor seven days back and valor_2 now, both as
                ' dd/MM/yyyy HH:mm.
                If Request.QueryString("acep") = "" Then
                    If IsNumeric(loDrCampo("filtro")) Then
                        If CDbl(loDrCampo("filtro")) > 0 Then
                            loDrCampo("valor") = Format(Now, "dd/MM/yyyy HH:mm")
                            loDrCampo("valor_2") = Format(Now.AddDays(loDrCampo("filtro")), "dd/MM/yyyy HH:mm")
                        Else
                            loDrCampo("valor") = Format(Now.AddDays(loDrCampo("filtro")), "dd/MM/yyyy HH:mm")
                            loDrCampo("valor_2") = Format(Now, "dd/MM/yyyy HH:mm")
                        End If
                    End If
                Else
                    ' After an accept, each end comes from the URL ("campo" for the start,
                    ' "campo_b" for the end, the same keys f_str_filtro writes) when it parses as
                    ' a date. Otherwise a numeric offset is used: the start moves by min(N,0) days
                    ' and the end by max(N,0). With N=30 and no dates in the URL, the range is now
                    ' to now+30.
                    If IsNumeric(loDrCampo("filtro")) And Not IsDate(Request.QueryString.Item(loDrCampo("campo"))) Then
                        loDrCampo("valor") = Format(Now.AddDays(IIf(loDrCampo("filtro") > 0, 0, loDrCampo("filtro"))), "dd/MM/yyyy HH:mm")
                    Else
                        loDrCampo("valor") = Format(CDate(Request.QueryString.Item(loDrCampo("campo"))), "dd/MM/yyyy HH:mm")
                    End If
                    If IsNumeric(loDrCampo("filtro")) And Not IsDate(Request.QueryString.Item(loDrCampo("campo") & "_b")) Then
                        loDrCampo("valor_2") = Format(Now.AddDays(IIf(loDrCampo("filtro") < 0, 0, loDrCampo("filtro"))), "dd/MM/yyyy HH:mm")
                    Else
                        loDrCampo("valor_2") = Format(CDate(Request.QueryString.Item(loDrCampo("campo") & "_b")), "dd/MM/yyyy HH:mm")
                    End If
                End If
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.Numero Then
                ' Numeric fields get no default here; the URL fallback at the end of the loop may
                ' fill valor.
                loDrCampo("tipo") = "numero"
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.Fecha Then
                ' Date-only fields follow the same rules as the date-time branch above, but format
                ' as dd/MM/yyyy, so time of day is dropped.
                loDrCampo("tipo") = "fecha"
                If Request.QueryString("acep") = "" Then
                    'Caso cuando se inicia el A1
                    If IsNumeric(loDrCampo("filtro")) Then
                        If CDbl(loDrCampo("filtro")) > 0 Then
                            loDrCampo("valor") = Format(Now, "dd/MM/yyyy")
                            loDrCampo("valor_2") = Format(Now.AddDays(loDrCampo("filtro")), "dd/MM/yyyy")
                        Else
                            loDrCampo("valor") = Format(Now.AddDays(loDrCampo("filtro")), "dd/MM/yyyy")
                            loDrCampo("valor_2") = Format(Now, "dd/MM/yyyy")
                        End If
                    End If
                Else
                    If IsNumeric(loDrCampo("filtro")) And Not IsDate(Request.QueryString.Item(loDrCampo("campo"))) Then
                        loDrCampo("valor") = Format(Now.AddDays(IIf(loDrCampo("filtro") > 0, 0, loDrCampo("filtro"))), "dd/MM/yyyy")
                    Else
                        loDrCampo("valor") = Format(CDate(Request.QueryString.Item(loDrCampo("campo"))), "dd/MM/yyyy")
                    End If
                    If IsNumeric(loDrCampo("filtro")) And Not IsDate(Request.QueryString.Item(loDrCampo("campo") & "_b")) Then
                        loDrCampo("valor_2") = Format(Now.AddDays(IIf(loDrCampo("filtro") < 0, 0, loDrCampo("filtro"))), "dd/MM/yyyy")
                    Else
                        loDrCampo("valor_2") = Format(CDate(Request.QueryString.Item(loDrCampo("campo") & "_b")), "dd/MM/yyyy")
                    End If
                End If
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.Lista Then
                ' Lists, like multiple selections, keep their tabla value for the search controls
                ' bound from the template.
                loDrCampo("tipo") = "lista"
                loDrCampo("tabla") = loDrCampo("tabla")
            ElseIf loDrCampo("id_tipo") = enu_tipoCampoReporte.Bit Then
                loDrCampo("tipo") = "bit"
            End If
            ' Any field except date-only fields whose valor is still empty takes the URL value
            ' keyed by its field name. Date-only fields are skipped because their branch above
            ' already sets or leaves their values.
            If loDrCampo("valor") = "" AndAlso loDrCampo("id_tipo") <> enu_tipoCampoReporte.Fecha Then
                loDrCampo("valor") = Request.QueryString.Item(loDrCampo("campo"))
            End If
        Next

        ' The DataList must be bound before s_establecerPropiedadesEspeciales, which works on
        ' grd_filtro.Items.
        grd_filtro.DataSource = loDtaCampos
        grd_filtro.DataBind()
        s_establecerPropiedadesEspeciales()
    End Sub

    ''' <summary>
    ''' Cascades a selection to dependent searches. Rows whose lbl_filtro has the form "x=" (but not
    ''' "1=1") depend on another table. The part before "=", minus its first three characters, is
    ''' resolved with f_str_nombreTabla, and if that matches the sender's table, the row's filter
    ''' becomes the label plus the sender's value. For example, "id_tercero=" and a value of 5 give
    ''' "id_tercero=5". Customer and branch searches also push "in (...)" filters down to branches
    ''' and equipment.
    ''' </summary>
    Protected Sub s_ejecutarFiltro(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '******************************************************************************
        'Descripción: cuando se hace postback en una busqueda avanzada, hay que aplicar
        '             el filtro en las otras busquedas avanzadas que dependen de ella
        'Fecha Creación: 14/Ene/09
        '******************************************************************************
        Dim l_bus_control As busquedaAvanzada = Nothing
        Dim l_lbl_campo As Label
        Dim l_bus_multi As controles_general_busquedaAvanzadaMultiple = Nothing
        Dim l_dit_item As DataListItem
        Dim l_bus As busquedaAvanzada
        Dim l_bus_multiple As controles_general_busquedaAvanzadaMultiple
        Dim loDIT As DataListItem
        Dim loBUS As busquedaAvanzada
        Dim loBusM As controles_general_busquedaAvanzadaMultiple
        Dim loBusMOrigen As controles_general_busquedaAvanzadaMultiple
        Dim l_dit_item3 As DataListItem
        Dim l_bus2 As busquedaAvanzada
        Dim l_bus_multiple2 As controles_general_busquedaAvanzadaMultiple
        Dim l_dit_item4 As DataListItem
        Dim l_bus3 As busquedaAvanzada
        Dim l_bus_multiple3 As controles_general_busquedaAvanzadaMultiple
        Dim l_bus_multipleOrigen As controles_general_busquedaAvanzadaMultiple
        ' Only the runtime type names are compared, so only a sender whose type is exactly the
        ' multiple control takes this branch; any other sender is cast to busquedaAvanzada.
        If sender.GetType().Name = GetType(controles_general_busquedaAvanzadaMultiple).Name Then
            l_bus_multi = CType(sender, controles_general_busquedaAvanzadaMultiple)
            ' A hidden sender, or one without the postback flag set, changes nothing.
            If l_bus_multi.a_bol_postBack And l_bus_multi.Visible Then
                For Each l_dit_item In Me.grd_filtro.Items
                    l_lbl_campo = CType(l_dit_item.FindControl("lbl_filtro"), Label)
                    l_bus_multiple = CType(l_dit_item.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)
                    If l_lbl_campo.Text.Contains("=") And Not l_lbl_campo.Text = "1=1" And l_bus_multiple.Visible Then
                        ' Multiple controls are cast to busquedaAvanzada to reach a_str_tabla and
                        ' a_str_filtros, so they are handled through that base type here.
                        If samm_logica.Aplicacion.f_str_nombreTabla(l_lbl_campo.Text.Split("=")(0).Substring(3)) = CType(l_bus_multi, busquedaAvanzada).a_str_tabla Then
                            CType(l_bus_multiple, busquedaAvanzada).a_str_filtros = l_lbl_campo.Text & l_bus_multi.ValorSeleccionado
                            ' Dependent multiple searches are made optional before rebinding, so
                            ' their new filter can leave them empty.
                            CType(l_bus_multiple, busquedaAvanzada).a_bln_obligatorio = False
                            l_bus_multiple.s_enlazar()
                        End If
                    End If
                Next
            End If
        Else
            l_bus_control = CType(sender, busquedaAvanzada)
            If l_bus_control.a_bol_postBack And l_bus_control.Visible Then
                For Each l_dit_item In Me.grd_filtro.Items
                    l_lbl_campo = CType(l_dit_item.FindControl("lbl_filtro"), Label)
                    l_bus = CType(l_dit_item.FindControl("bus_avanzada"), busquedaAvanzada)
                    If l_lbl_campo.Text.Contains("=") And Not l_lbl_campo.Text = "1=1" And l_bus.Visible Then
                        If samm_logica.Aplicacion.f_str_nombreTabla(l_lbl_campo.Text.Split("=")(0).Substring(3)) = l_bus_control.a_str_tabla Then
                            l_bus.a_str_filtros = l_lbl_campo.Text & l_bus_control.ValorSeleccionado
                            l_bus.s_enlazar()
                        End If
                    End If
                Next

                ' si se trata de filtrar una bus_av de tipo tercero 
                If l_bus_control.a_str_tabla = "ter_tercero" And l_bus_control.Visible Then
                    ' For zero or a negative value the same filter is still written, using that
                    ' value, for example " id_tercero in (-1)".
                    If l_bus_control.ValorSeleccionado > 0 Then
                        Dim l_int_quitadasUsuario As Integer = 0
                        Dim l_int_quitadosClientes As Integer = 0

                        For Each loDIT In Me.grd_filtro.Items
                            loBUS = CType(loDIT.FindControl("bus_avanzada"), busquedaAvanzada)
                            If loBUS.a_str_tabla = "ter_sucursal" Then
                                loBUS.a_str_filtros = " id_tercero in (" & l_bus_control.ValorSeleccionado & ")"
                                loBUS.s_enlazar()
                            End If

                            loBusM = CType(loDIT.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)

                            If CType(loBusM, busquedaAvanzada).a_str_tabla = "ter_sucursal" Then
                                CType(loBusM, busquedaAvanzada).a_str_filtros = " id_tercero in (" & l_bus_control.ValorSeleccionado & ")"
                                loBusM.s_enlazar()
                            End If
                        Next
                    Else
                        'Si el valor de la bus_av tercero es -1
                        loBusMOrigen = TryCast(sender, controles_general_busquedaAvanzadaMultiple)
                        Dim l_int_quitadasUsuario As Integer = 0
                        Dim l_int_quitadosClientes As Integer = 0

                        For Each loDIT In Me.grd_filtro.Items
                            loBUS = CType(loDIT.FindControl("bus_avanzada"), busquedaAvanzada)
                            If loBUS.a_str_tabla = "ter_sucursal" Then
                                loBUS.a_str_filtros = " id_tercero in (" & If(loBusMOrigen Is Nothing, CStr(l_bus_control.ValorSeleccionado), loBusMOrigen.ValorSeleccionado) & ")"
                                loBUS.s_enlazar()
                            End If

                            loBusM = CType(loDIT.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)

                            If CType(loBusM, busquedaAvanzada).a_str_tabla = "ter_sucursal" Then
                                CType(loBusM, busquedaAvanzada).a_str_filtros = " id_tercero in (" & l_bus_control.ValorSeleccionado & ")"
                                loBusM.s_enlazar()
                            End If
                        Next
                    End If
                End If

                ' si se trata de filtrar una bus_av de tipo sucursal 
                If l_bus_control.a_str_tabla = "ter_sucursal" Then
                    If l_bus_control.ValorSeleccionado > 0 Then
                        For Each l_dit_item3 In Me.grd_filtro.Items
                            l_bus2 = CType(l_dit_item3.FindControl("bus_avanzada"), busquedaAvanzada)
                            If l_bus2.a_str_tabla = "equ_equipo" Then
                                l_bus2.a_str_filtros = " id_sucursal in (" & l_bus_control.ValorSeleccionado & ")"
                                l_bus2.s_enlazar()
                            End If

                            l_bus_multiple2 = CType(l_dit_item3.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)

                            If CType(l_bus_multiple2, busquedaAvanzada).a_str_tabla = "equ_equipo" Then
                                CType(l_bus_multiple2, busquedaAvanzada).a_str_filtros = " id_sucursal in (" & l_bus_control.ValorSeleccionado & ")"
                                l_bus_multiple2.s_enlazar()
                            End If
                        Next
                    Else
                        ' When the sender is not a multiple control this is Nothing, so the
                        ' equipment filter uses the branch control's own value.
                        l_bus_multipleOrigen = TryCast(sender, controles_general_busquedaAvanzadaMultiple)
                        Dim l_int_quitadasUsuario As Integer = 0
                        Dim l_int_quitadosClientes As Integer = 0
                        For Each l_dit_item4 In Me.grd_filtro.Items
                            l_bus3 = CType(l_dit_item4.FindControl("bus_avanzada"), busquedaAvanzada)
                            If l_bus3.a_str_tabla = "equ_equipo" Then
                                l_bus3.a_str_filtros = " id_sucursal in (" & If(l_bus_multipleOrigen Is Nothing, CStr(l_bus_control.ValorSeleccionado), l_bus_multipleOrigen.ValorSeleccionado) & ")"
                                l_bus3.s_enlazar()
                            End If

                            l_bus_multiple3 = CType(l_dit_item4.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)

                            If CType(l_bus_multiple3, busquedaAvanzada).a_str_tabla = "equ_equipo" Then
                                CType(l_bus_multiple3, busquedaAvanzada).a_str_filtros = " id_sucursal in (" & l_bus_control.ValorSeleccionado & ")"
                                l_bus_multiple3.s_enlazar()
                            End If
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Encodes the checked options as "value.text|" for each item, keeping a trailing bar. With
    ''' A/Uno and B/Dos checked it returns "A.Uno|B.Dos|"; the empty piece after the last bar
    ''' matches no item when s_enlazarOpciones reads the string back. It returns "-1" when nothing
    ''' is checked.
    ''' </summary>
    Private Function f_str_opciones() As String
        '******************************************************************************
        'Fecha Creación: 14/07/2014
        '******************************************************************************
        Dim l_str_opciones As String = ""
        Dim l_lst_fila As System.Web.UI.WebControls.ListItem

        For Each l_lst_fila In Me.cblOpciones.Items
            If l_lst_fila.Selected Then
                l_str_opciones &= l_lst_fila.Value & "." & l_lst_fila.Text & "|"
            End If
        Next

        If l_str_opciones = "" Then
            f_str_opciones = "-1"
        Else
            f_str_opciones = l_str_opciones
        End If

    End Function

    ''' <summary>
    ''' Options, sort and grouping are saved in session before leaving, because they are not sent in
    ''' the URL. The URL is f_str_filtro plus "top" and "p" when their rows are visible, and then
    ''' "acep=1". With export requested, a client script navigates to that URL with exportExcel=1
    ''' added; otherwise the server redirects.
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        '******************************************************************************
        'Descripción: validar el filtro y enviar la url
        'Fecha Creación: 04/Sep/2007
        'Modificaciones:
        'Sep 30/09: valida el orden de los campos
        '******************************************************************************
        s_setopcionesReporte(f_str_opciones)
        s_setcampoOrdenamiento(f_str_ordenamiento)
        s_setcampoAgrupamiento(f_str_agrupamiento)
        Dim loStrGrafico As String
        Dim loStrTop As String = ""
        loStrGrafico = ""

        ' computar parametro top
        If tr_topIndicador.Visible Then
            ' SelectedItem is read directly, so the top drop-down needs a selection whenever its
            ' row is visible.
            loStrTop = "top=" & drp_topIndicador.SelectedItem.Value
        End If
        If Me.trOpcionesIndicador.Visible Then
            ' The chart value and the template type are joined, so "pie" with template 2 gives
            ' "p=pie2". s_actualizarDrop removes exactly one trailing character to restore "pie",
            ' so the round trip only works with a one-digit template type.
            loStrGrafico = "p=" & drpTipoGrafico.SelectedValue & reportes.samm_logica.RFI.f_int_tipoPlantilla(Me.a_int_idReporte, web.f_str_empresaActual("rep_reporte"))
        End If

        ' f_str_filtro already carries the navigation keys and a "?" when it is not empty, so the
        ' extra parameters are joined with "&".
        Dim lstStrTop As String = Me.f_str_filtro
        If Me.tr_topIndicador.Visible Then
            lstStrTop = lstStrTop & "&" & loStrTop
        End If
        If Me.trOpcionesIndicador.Visible Then
            lstStrTop = lstStrTop & "&" & loStrGrafico
        End If

        If chb_exportar.Visible And chb_exportar.Checked Then
            ' JavaScriptStringEncode escapes the URL for the single-quoted script literal. The
            ' script block runs when the page loads in the browser and sends it to the same target
            ' with the export flag.
            System.Web.UI.ScriptManager.RegisterClientScriptBlock(Me.Page, Me.Page.GetType(), "exportarExcel", "javascript:document.location.href='" & HttpUtility.JavaScriptStringEncode(getIndicadorPage() & lstStrTop & "&acep=1&exportExcel=1") & "';", True)
        Else
            ' Redirect with a single argument ends the response, so nothing runs after this call.
            Response.Redirect(getIndicadorPage() & lstStrTop & "&acep=1")
        End If

    End Sub

    ''' <summary>
    ''' Returns the saved sort column, or "" when the session entry is missing or empty. Unlike the
    ''' options key, this key is shared by all reports in the session.
    ''' </summary>
    Public Function f_str_getcampoOrdenamiento() As String
        '******************************************************************************
        'Descripción: devuelve el orden del campo especificado
        'Fecha Creación: 30/Sep/2009
        '******************************************************************************
        If System.Web.HttpContext.Current.Session("samm_ordenamiento") IsNot Nothing AndAlso
            System.Web.HttpContext.Current.Session("samm_ordenamiento") <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_ordenamiento")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the saved grouping column, or "" when the entry is missing or empty; like the sort
    ''' key, it is shared by all reports.
    ''' </summary>
    Public Function f_str_getcampoAgrupamiento() As String
        '******************************************************************************
        'Descripción: devuelve el orden del campo especificado
        'Fecha Creación: 25/01/2011
        '******************************************************************************
        If System.Web.HttpContext.Current.Session("samm_agrupamiento") IsNot Nothing AndAlso
            System.Web.HttpContext.Current.Session("samm_agrupamiento") <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_agrupamiento")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The key is built from "r", so a report with r=12 reads "samm_opcionReporte_12". A missing or
    ''' empty entry returns "", which makes s_enlazarOpciones fall back to the defaults.
    ''' </summary>
    Public Function f_str_getopcionesReporte() As String
        '******************************************************************************
        'Descripción: devuelve las opciones de reporte
        'Fecha Creación: Ene/14/13
        '******************************************************************************
        If System.Web.HttpContext.Current.Session("samm_opcionReporte_" & Request.QueryString("r")) IsNot Nothing AndAlso
            System.Web.HttpContext.Current.Session("samm_opcionReporte_" & Request.QueryString("r")) <> "" Then
            Return System.Web.HttpContext.Current.Session("samm_opcionReporte_" & Request.QueryString("r"))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Overwrites the shared sort entry; bti_aceptar_Click passes "" when the blank item is
    ''' selected.
    ''' </summary>
    Public Sub s_setcampoOrdenamiento(ByVal p_str_ordenamiento As String)
        '******************************************************************************
        'Descripción: guarda el orden del campo especificado
        'Fecha Creación: 30/Sep/2009
        '******************************************************************************
        System.Web.HttpContext.Current.Session("samm_ordenamiento") = p_str_ordenamiento
    End Sub

    ''' <summary>
    ''' Overwrites the shared grouping entry, which is cleared to "" when nothing is chosen.
    ''' </summary>
    Public Sub s_setcampoAgrupamiento(ByVal p_str_agrupamiento As String)
        '******************************************************************************
        'Descripción: guarda el agrupamiento del campo especificado
        'Fecha Creación: 25/01/2011
        '******************************************************************************
        System.Web.HttpContext.Current.Session("samm_agrupamiento") = p_str_agrupamiento
    End Sub

    ''' <summary>
    ''' Stored under the same per-report key that f_str_getopcionesReporte reads, so both must see
    ''' the same "r" value.
    ''' </summary>
    Public Sub s_setopcionesReporte(ByVal p_str_opcionesReporte As String)
        '******************************************************************************
        'Descripción: guarda las opciones de reporte
        'Fecha Creación: Ene/14/13
        '******************************************************************************
        System.Web.HttpContext.Current.Session("samm_opcionReporte_" & Request.QueryString("r")) = p_str_opcionesReporte
    End Sub

    ''' <summary>
    ''' Builds the target query string. It starts from the navigation keys and adds
    ''' "&amp;label=value" for one visible editor per row, checked in this order: text, number,
    ''' date, single search, multiple search, bit. Only text values are URL-encoded. Range ends use
    ''' the "_b" suffix that s_cargarGrilla reads back. A search whose label is "id" replaces the id
    ''' key in the navigation part instead of adding a pair.
    ''' </summary>
    Private Function f_str_filtro() As String
        '******************************************************************************
        'Descripción: retorna la cadena con el filtro
        'Fecha Creación: 04/Sep/2007
        'Modificaciones: Sep 04/09: verificar el caso de los campos de texto, y comillas simples
        '******************************************************************************
        Dim l_bus_avanzada As busquedaAvanzada
        Dim l_fec_fecha As fechaAvanzada
        Dim l_lbl_campo As Label
        Dim l_bus_multiple As controles_general_busquedaAvanzadaMultiple
        Dim l_rbl_bit As RadioButtonList
        Dim l_str_url As String = f_str_urlActual()
        Dim l_str_val As String = ""
        Dim l_txt_valor As TextBox
        For Each i As DataListItem In Me.grd_filtro.Items
            l_txt_valor = CType(i.FindControl("txt_texto"), TextBox)
            ' The Else chain means a row contributes only its first visible editor; a row with a
            ' visible text box never reaches the other editors.
            If l_txt_valor.Visible Then
                If l_txt_valor.Text <> "" Then
                    l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                    l_str_val &= "&" & l_lbl_campo.Text & "=" & HttpUtility.UrlEncode(l_txt_valor.Text)
                End If
            Else
                l_txt_valor = CType(i.FindControl("txt_numero"), TextBox)
                If l_txt_valor.Visible Then
                    If l_txt_valor.Text <> "" Then
                        l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                        l_str_val &= "&" & l_lbl_campo.Text & "=" & l_txt_valor.Text
                    End If

                    ' The second number box is read whenever the first is visible, and a value
                    ' there is sent as "label_b".
                    l_txt_valor = CType(i.FindControl("txt_numero_bus"), TextBox)
                    If l_txt_valor.Text <> "" Then
                        l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                        l_str_val &= "&" & l_lbl_campo.Text & "_b=" & l_txt_valor.Text
                    End If
                Else
                    l_fec_fecha = CType(i.FindControl("fec_fecha"), fechaAvanzada)
                    If l_fec_fecha.Visible Then
                        ' The "ff" prefix marks a date-only picker and sends dd/MM/yyyy; any other
                        ' prefix sends the date and time.
                        If l_fec_fecha.a_str_prefijo = "ff" Then
                            ' An unset date (Nothing) or the 1/1/1900 marker counts as no value
                            ' and is left out of the URL.
                            If l_fec_fecha.FechaSeleccionada <> Nothing AndAlso l_fec_fecha.FechaSeleccionada <> #1/1/1900# Then
                                l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                l_str_val &= "&" & l_lbl_campo.Text & "=" & Format(l_fec_fecha.FechaSeleccionada, "dd/MM/yyyy")
                            End If

                            l_fec_fecha = CType(i.FindControl("fec_fecha_bus"), fechaAvanzada)

                            If l_fec_fecha.FechaSeleccionada <> Nothing AndAlso l_fec_fecha.FechaSeleccionada <> #1/1/1900# Then
                                l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                l_str_val &= "&" & l_lbl_campo.Text & "_b=" & Format(l_fec_fecha.FechaSeleccionada, "dd/MM/yyyy")
                            End If
                        Else
                            If l_fec_fecha.FechaSeleccionada <> Nothing AndAlso l_fec_fecha.FechaSeleccionada <> #1/1/1900# Then
                                l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                l_str_val &= "&" & l_lbl_campo.Text & "=" & Format(l_fec_fecha.FechaSeleccionada, "dd/MM/yyyy HH:mm")
                            End If

                            l_fec_fecha = CType(i.FindControl("fec_fecha_bus"), fechaAvanzada)

                            If l_fec_fecha.FechaSeleccionada <> Nothing AndAlso l_fec_fecha.FechaSeleccionada <> #1/1/1900# Then
                                l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                l_str_val &= "&" & l_lbl_campo.Text & "_b=" & Format(l_fec_fecha.FechaSeleccionada, "dd/MM/yyyy HH:mm")
                            End If
                        End If
                    Else
                        l_bus_avanzada = CType(i.FindControl("bus_avanzada"), busquedaAvanzada)
                        If l_bus_avanzada.Visible Then
                            ' Only positive ids are sent; 0 or -1 leaves the field out.
                            If l_bus_avanzada.ValorSeleccionado > 0 Then
                                l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                ' si el campo es un id, cambiarlo en el url
                                If l_lbl_campo.Text = "id" Then
                                    Dim loUrlAux As String = ""
                                    Dim reemplazado As Boolean = False
                                    ' cargar los valores del querystring para crear el nuevo familia
                                    For Each l_str_campo As String In l_str_url.Split("&")
                                        If l_str_campo.Contains("id=") Then
                                            loUrlAux &= "&id=" & l_bus_avanzada.ValorSeleccionado
                                            reemplazado = True
                                        Else
                                            loUrlAux &= "&" & l_str_campo
                                        End If
                                    Next

                                    If Not reemplazado Then
                                        loUrlAux &= "&id=" & l_bus_avanzada.ValorSeleccionado
                                    End If

                                    If loUrlAux <> "" Then
                                        l_str_url = loUrlAux.Substring(1)
                                    End If
                                Else
                                    l_str_val &= "&" & l_lbl_campo.Text & "=" & l_bus_avanzada.ValorSeleccionado
                                End If
                            End If
                        Else
                            l_bus_multiple = CType(i.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)
                            If l_bus_multiple.Visible Then
                                ' An empty selection leaves the field out; a non-empty one also
                                ' sets the postback flag on the control.
                                If l_bus_multiple.ValorSeleccionado <> "" Then
                                    l_bus_multiple.a_bol_postBack = True
                                    l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)

                                    ' si el campo es un id, cambiarlo en el url
                                    If l_lbl_campo.Text = "id" Then
                                        Dim loUrlAux As String = ""
                                        Dim reemplazado As Boolean = False
                                        ' cargar los valores del querystring para crear el nuevo familia
                                        For Each l_str_campo As String In l_str_url.Split("&")
                                            If l_str_campo.Contains("id=") Then
                                                ' A trailing comma is removed, so "3,7," is sent as
                                                ' "3,7"; a value without one is sent as it stands.
                                                If l_bus_multiple.ValorSeleccionado.LastIndexOf(",") = l_bus_multiple.ValorSeleccionado.Length - 1 Then
                                                    loUrlAux &= "&id= " & l_bus_multiple.ValorSeleccionado.Remove(l_bus_multiple.ValorSeleccionado.LastIndexOf(","), 1)
                                                Else
                                                    loUrlAux &= "&id= " & l_bus_multiple.ValorSeleccionado
                                                End If
                                                reemplazado = True
                                            Else
                                                loUrlAux &= "&" & l_str_campo
                                            End If
                                        Next

                                        If Not reemplazado Then
                                            If l_bus_multiple.ValorSeleccionado.LastIndexOf(",") = l_bus_multiple.ValorSeleccionado.Length - 1 Then
                                                loUrlAux &= "&id= " & l_bus_multiple.ValorSeleccionado.Remove(l_bus_multiple.ValorSeleccionado.LastIndexOf(","), 1)
                                            Else
                                                loUrlAux &= "&id= " & l_bus_multiple.ValorSeleccionado & ""
                                            End If
                                        End If

                                        If loUrlAux <> "" Then
                                            l_str_url = loUrlAux.Substring(1)
                                        End If
                                    ElseIf l_bus_multiple.ValorSeleccionado.LastIndexOf(",") = l_bus_multiple.ValorSeleccionado.Length - 1 Then
                                        l_str_val &= "&" & l_lbl_campo.Text & " =" & l_bus_multiple.ValorSeleccionado.Remove(l_bus_multiple.ValorSeleccionado.LastIndexOf(","), 1)
                                    Else
                                        l_str_val &= "&" & l_lbl_campo.Text & " =" & l_bus_multiple.ValorSeleccionado & ""
                                    End If
                                End If
                            Else

                                l_rbl_bit = CType(i.FindControl("rbl_bit"), RadioButtonList)
                                If l_rbl_bit.Visible Then
                                    ' An unselected bit list adds nothing, so "all" is sent as no
                                    ' value.
                                    If l_rbl_bit.SelectedValue <> "" Then
                                        l_lbl_campo = CType(i.FindControl("lbl_campo"), Label)
                                        l_str_val &= "&" & l_lbl_campo.Text & "=" & l_rbl_bit.SelectedValue
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' The first separator depends on the navigation part. "?t=a&r=5" with "&x=1&y=2" gives
        ' "?t=a&r=5&x=1&y=2", and with no navigation keys the result starts with "?x=1".
        If l_str_val <> "" Then
            l_str_val = IIf(l_str_url.Contains("?"), "&", "?") & l_str_val.Substring(1)
        Else
            l_str_val = ""
        End If
        f_str_filtro = l_str_url & l_str_val
    End Function

    ''' <summary>
    ''' Keeps only t, r, key and id from the current query, in their URL order and without
    ''' re-encoding, and prefixes "?". It returns "" when none of them is present.
    ''' </summary>
    Private Function f_str_urlActual() As String
        '******************************************************************************
        'Fecha Creación: 04/Sep/2007
        '******************************************************************************
        Dim l_str_url As String = ""
        For Each l_str_col As String In Request.QueryString.AllKeys
            If l_str_col = "t" Or l_str_col = "r" Or l_str_col = "key" Or l_str_col = "id" Then
                l_str_url &= "&" & l_str_col & "=" & Request.QueryString(l_str_col)
            End If
        Next
        If l_str_url <> "" Then
            f_str_urlActual = "?" & l_str_url.Substring(1)
        Else
            f_str_urlActual = ""
        End If
    End Function

    ''' <summary>
    ''' Runs the report's first data source with "#N/A#" as its last argument and copies its column
    ''' names into both the grouping and the sort drop-downs. Each list gets a leading item with
    ''' value "", which the two getters below treat as no choice. The execution message is shown in
    ''' lbl_mensaje.
    ''' </summary>
    Private Sub s_enlazarGruposYOrden()
        '******************************************************************************
        'Descripción: enlaza la lista de campos agrupadores y ordenadores
        'Fecha Creación: Ene 19/10
        '******************************************************************************
        Dim loLogReporte As samm_datos.rep_reporte = New samm_datos.rep_reporte(Request.QueryString("r"), web.f_int_usuarioActual)
        Dim loDtaOrigen As DataTable = New samm_datos.rep_origenDato().f_dttrep_origenDatos("id_reporte=" & loLogReporte.a_int_id, , "origenDato,duracion", web.f_str_empresaActual("rep_origenDato"))
        Dim loDta As DataTable = Nothing
        ' Without a data source row both lists stay empty; they are filled only when loDta is not
        ' null after the call.
        If loDtaOrigen.Rows.Count > 0 Then
            lbl_mensaje.Text = samm_datos.rep_reporte.f_str_ejecutarOrigen(loDta, loDtaOrigen.Rows(0)("origenDato"), New ArrayList, loDtaOrigen.Rows(0)("duracion"), "#N/A#")
            If loDta IsNot Nothing Then
                For Each loDC As DataColumn In loDta.Columns
                    drp_agrupamiento.Items.Add(loDC.ColumnName)
                    drp_ordenamiento.Items.Add(loDC.ColumnName)
                Next
                drp_agrupamiento.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
                drp_ordenamiento.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen column or "" for the blank item, which bti_aceptar_Click stores as no
    ''' sort.
    ''' </summary>
    Private Function f_str_ordenamiento() As String
        '******************************************************************************
        'Descripción: valida obtiene el ordenamiento seleccionado
        'Fecha Creación: Ene 19/10
        '******************************************************************************
        If drp_ordenamiento.SelectedValue IsNot Nothing AndAlso drp_ordenamiento.SelectedValue <> "" Then
            Return drp_ordenamiento.SelectedValue
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Same rule for grouping: the blank leading item yields "", which clears the saved grouping.
    ''' </summary>
    Private Function f_str_agrupamiento() As String
        '******************************************************************************
        'Descripción: valida obtiene el ordenamiento seleccionado
        'Fecha Creación: Ene 25/11
        '******************************************************************************
        If drp_agrupamiento.SelectedValue IsNot Nothing AndAlso drp_agrupamiento.SelectedValue <> "" Then
            Return drp_agrupamiento.SelectedValue
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sets up the search controls of each bound row by the user's role and the control's table. A
    ''' preloaded "x=y" filter is applied; postback is flagged for branches and "1=1" rows; user
    ''' searches show "nombre,usuario"; customer searches follow the client and supplier rules;
    ''' branch searches get the user's branch filter; and a numeric lbl_valor is preselected. Every
    ''' row's number boxes also get the keypress handler.
    ''' </summary>
    Private Sub s_establecerPropiedadesEspeciales()
        '******************************************************************************
        'Descripción: establece las propiedades de las busquedas avanzadas
        'Fecha Creación: Ago 29/11
        '******************************************************************************

        ' establecemos el perfil del usuario
        Dim loBolEsCliente As Boolean = Perfil.f_bool_esCliente(web.f_str_rolActual(), web.f_str_empresaUsuario())
        Dim loBolEsProveedor As Boolean = Perfil.f_bool_esProveedor(web.f_str_rolActual(), web.f_str_empresaUsuario())

        ' el tercero del usuario autenticado
        Dim loBus As controles_busquedaAvanzada
        ' The authenticated user's customer id; the customer rules below apply only when it is
        ' positive.
        Dim loInt_idTercero As Integer = Perfil.f_int_terceroAutenticado(web.f_int_usuarioActual(), web.f_str_empresaActual())

        Dim loLbl As Label
        Dim loControl As controles_general_busquedaAvanzadaMultiple

        Dim loTxt As TextBox
        For Each loDtiFiltro As DataListItem In Me.grd_filtro.Items
            loBus = CType(loDtiFiltro.FindControl("bus_avanzada"), controles_busquedaAvanzada)
            loControl = CType(loDtiFiltro.FindControl("bus_multiple"), controles_general_busquedaAvanzadaMultiple)
            If CType(loBus, Control).Visible Then
                ' si el filtro es una ID pre-cargada, hacer postback para ir poniendo los datos
                loLbl = CType(loDtiFiltro.FindControl("lbl_filtro"), Label)
                ' A label like "id_tercero=5" (two parts, not ending in "=") is a fixed filter and
                ' is applied here. "id_tercero=" is a dependency template that s_ejecutarFiltro
                ' completes later.
                If loLbl.Text.Split("=").Length = 2 And Not loLbl.Text.EndsWith("=") Then
                    CType(loBus, busquedaAvanzada).a_str_filtros = loLbl.Text
                    loBus.a_bol_postBack = True
                End If
                ' This replaces the flag set just above: it is true for branch searches and
                ' otherwise only for rows whose label is "1=1".
                If CType(loBus, busquedaAvanzada).a_str_tabla = "ter_sucursal" Then
                    loBus.a_bol_postBack = True
                Else
                    loBus.a_bol_postBack = (loLbl.Text = "1=1")
                End If
                If loBus.a_bol_postBack Then
                End If
                ' User searches show two columns and are rebound immediately so the new display
                ' takes effect.
                If CType(loBus, busquedaAvanzada).a_str_tabla = "seg_usuario" Then
                    CType(loBus, busquedaAvanzada).a_str_campo = "nombre,usuario"
                    loBus.s_enlazar()
                End If
                ' si es un cliente, mostrar solo la informacion del a cual pertenece
                If loBolEsCliente Then
                    ' Customer searches are mandatory for clients but optional for suppliers when
                    ' the user has a linked customer.
                    If CType(loBus, busquedaAvanzada).a_str_tabla = "ter_tercero" And loInt_idTercero > 0 Then
                        loBus.a_bln_obligatorio = True
                        loBus.s_enlazar()
                    End If
                    If CType(loBus, busquedaAvanzada).a_str_tabla = "ter_sucursal" Then
                        ' Branch searches get the branch restriction built for the current user
                        ' and customer, with the company included only when ter_sucursal is a
                        ' multi-company table, whether or not the user is a client.
                        Dim strSinEmpresa As Boolean = web.f_bln_esCliente
                        Dim strEmpresa As String = IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, "")
                        Dim strFiltro As String

                        Dim intCliente As Integer = web.f_int_clienteAutenticado
                        strFiltro = samcore.FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal("id", strSinEmpresa, web.f_int_usuarioActual, strEmpresa, intCliente)
                        CType(loBus, busquedaAvanzada).a_str_filtroTemporal = strFiltro
                        loBus.s_enlazar()
                    End If
                Else
                    ' si es un proveedor, mostrar solo la informacion del tercero logeado
                    If loBolEsProveedor Then
                        If CType(loBus, busquedaAvanzada).a_str_tabla = "ter_tercero" And loInt_idTercero > 0 Then
                            loBus.a_bln_obligatorio = False
                            loBus.s_enlazar()
                        End If
                    End If
                    If CType(loBus, busquedaAvanzada).a_str_tabla = "ter_sucursal" Then
                        Dim strSinEmpresa As Boolean = web.f_bln_esCliente
                        Dim strEmpresa As String = IIf(Aplicacion.f_bol_tablaMultiempresa("ter_sucursal"), web.f_str_empresaActual, "")
                        Dim strFiltro As String

                        Dim intCliente As Integer = web.f_int_clienteAutenticado
                        strFiltro = samcore.FabricaUsuario.f_obtenerUsuario.f_str_filtroSucursal("id", strSinEmpresa, web.f_int_usuarioActual, strEmpresa, intCliente)
                        CType(loBus, busquedaAvanzada).a_str_filtroTemporal = strFiltro
                        loBus.s_enlazar()
                    End If
                End If

                ' si tiene un valor como texto, hacer que se actualice
                loLbl = CType(loDtiFiltro.FindControl("lbl_valor"), Label)
                ' A numeric value from the row's lbl_valor preselects that id; text that is not
                ' numeric is ignored.
                If IsNumeric(loLbl.Text) Then

                    loBus.ValorSeleccionado = loLbl.Text
                End If
            End If

            If CType(loControl, Control).Visible Then
                ' The flag set here is overwritten a few steps later by the "1=1" test, so it ends
                ' up true only for those rows.
                CType(loControl, controles_general_busquedaAvanzadaMultiple).a_bol_postBack = True
                ' si el filtro es una ID pre-cargada, hacer postback para ir poniendo los datos
                loLbl = CType(loDtiFiltro.FindControl("lbl_filtro"), Label)
                If loLbl.Text.Split("=").Length = 2 And Not loLbl.Text.EndsWith("=") Then
                    CType(loControl, busquedaAvanzada).a_str_filtros = loLbl.Text
                End If

                loControl.a_bol_postBack = (loLbl.Text = "1=1")
                If loControl.a_bol_postBack Then
                End If
                If CType(loControl, busquedaAvanzada).a_str_tabla = "seg_usuario" Then
                    CType(loControl, busquedaAvanzada).a_str_campo = "nombre,usuario"
                    loControl.s_enlazar()
                End If
                ' si es un cliente, mostrar solo la informacion del a cual pertenece
                If loBolEsCliente Then
                    If CType(loControl, busquedaAvanzada).a_str_tabla = "ter_tercero" And loInt_idTercero > 0 Then
                        ' For multiple customer searches, both clients and suppliers leave the
                        ' field optional.
                        CType(loControl, busquedaAvanzada).a_bln_obligatorio = False
                        loControl.s_enlazar()
                    End If
                Else
                    ' si es un proveedor, mostrar solo la informacion del tercero logeado
                    If loBolEsProveedor Then
                        If CType(loControl, busquedaAvanzada).a_str_tabla = "ter_tercero" And loInt_idTercero > 0 Then
                            CType(loControl, busquedaAvanzada).a_bln_obligatorio = False
                            loControl.s_enlazar()
                        End If
                    End If
                End If

                ' si tiene un valor como texto, hacer que se actualice
                loLbl = CType(loDtiFiltro.FindControl("lbl_valor"), Label)
                If IsNumeric(loLbl.Text) Then

                    loControl.ValorSeleccionado = loLbl.Text
                End If
            End If


            loTxt = CType(loDtiFiltro.FindControl("txt_numero"), TextBox)
            ' The handler receives the current culture's currency decimal separator, so the key
            ' filter accepts "," or "." depending on the culture.
            loTxt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

            loTxt = CType(loDtiFiltro.FindControl("txt_numero_bus"), TextBox)
            loTxt.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        Next
    End Sub

    ''' <summary>
    ''' Template types 1 and 2 offer columns, pie and lines; any other type offers only columns. A
    ''' returning "p" value has its last character removed, so "pie2" restores "pie", which must be
    ''' one of the offered items.
    ''' </summary>
    Private Sub s_actualizarDrop(ByVal p_int_idReporte As Integer)
        '******************************************************************************
        'Descripción: coloca las opciones correspondientes en el combo
        'Fecha Creación: 25/Ene/2011 
        '******************************************************************************
        Me.drpTipoGrafico.Items.Clear()
        Dim loTipo As Integer = reportes.samm_logica.RFI.f_int_tipoPlantilla(p_int_idReporte, web.f_str_empresaActual("rep_reporte"))
        If loTipo = 1 Or loTipo = 2 Then
            Me.drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.rep_columnas, "columnas")) 'plantilla barras---1
            Me.drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.pie, "pie")) 'plantilla pie----2
            Me.drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.lineas, "lineas")) 'plantilla lineas
        Else
            'reportes------bandas----
            Me.drpTipoGrafico.Items.Add(New ListItem(Resources.res_controles.rep_columnas, "columnas")) 'plantilla barras---1
        End If

        If Request.QueryString("p") <> "" Then
            Me.drpTipoGrafico.SelectedValue = Request.QueryString("p").Substring(0, Request.QueryString("p").Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' A missing or empty reportePredeterminado setting gives "rep_indicador.aspx". Otherwise the
    ''' part after the first "/" is used, so "carpeta/pagina.aspx" gives "pagina.aspx".
    ''' </summary>
    Private Function getIndicadorPage() As String
        Dim reporte As String = System.Configuration.ConfigurationManager.AppSettings("reportePredeterminado")
        If String.IsNullOrEmpty(reporte) Then
            Return "rep_indicador.aspx"
        Else
            Return reporte.Split("/"c)(1)
        End If
    End Function

End Class
End Namespace
