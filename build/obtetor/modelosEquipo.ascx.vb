' Links one attribute, held in a_int_idRegistro, either to the equipment models of a chosen family
' or to document subtypes; which one depends on the usage of the attribute's section. s_enlazar is
' the entry point: it stores the attribute id, resets the family search and shows either the
' equipment table or the documents table. Model choices persist across postbacks in a ViewState
' DataTable with added "checked" and "orden" columns. s_cargarModelos copies the visible grid page
' into that table before paging and saving. Saving first deactivates the links of unchecked rows,
' then sends the remaining "id,orden" pairs to a bulk update and rebinds from the database.
Imports samm_web
Imports samm_controles
Imports capadatos
Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Collections.Generic

Partial Class controles_cat_inc_modelosEquipo
    Inherits Componente

#Region "de la forma"

    ''' <summary>
    ''' Runs on every load, so the apply-to-whole-family button is enabled exactly when the
    ''' save-models button is.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        btn_aplicarTodaFamilia.Enabled = bti_guardarModelos.Enabled
    End Sub

    Protected Sub bti_elimiar_subtipodocumentoAtributo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_elimiar_subtipodocumentoAtributo.Click
        ' Loads the active subtype links of the current attribute once; each checked row is then
        ' matched by filtering this view rather than querying again per row.
        Dim dtv_subtiposAtributos As DataView = samm_datos.doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento", web.f_str_empresaActual("cat_subtipoDocumento_atributo")).DefaultView
        Dim chb_seleccionar As CheckBox
        Dim lbl_idSubtipo As Label
        Dim obj_subtipoAtributo As samm_datos.doc_subtipoDocumento_atributo = Nothing
        Dim str_mensaje As String = ""
        dtv_subtiposAtributos.RowStateFilter = DataViewRowState.CurrentRows
        For Each gr_fila As GridViewRow In grd_subtipos.Rows
            chb_seleccionar = DirectCast(gr_fila.FindControl("chb_seleccionar"), CheckBox)
            If chb_seleccionar.Checked Then
                lbl_idSubtipo = DirectCast(gr_fila.FindControl("lbl_idSubtipo"), Label)
                ' Narrows the view to the subtype shown in the row; Rows(0) takes the first match,
                ' so the row's subtype is expected to still have an active link.
                dtv_subtiposAtributos.RowFilter = "id_subtipodocumento=" & lbl_idSubtipo.Text
                obj_subtipoAtributo = New samm_datos.doc_subtipoDocumento_atributo(dtv_subtiposAtributos.ToTable.Rows(0)("id"), web.f_int_usuarioActual)
                ' Order is reset to 0 and saved before the link is deactivated, so removal keeps
                ' the link row with active set to false rather than deleting it.
                obj_subtipoAtributo.a_int_orden = 0
                str_mensaje = obj_subtipoAtributo.f_strActualizar(Nothing)
                obj_subtipoAtributo.a_bol_active = False
                str_mensaje = obj_subtipoAtributo.f_strActivar(Nothing)
            End If
        Next
        ' The subtype grid lists only active links, so rebinding makes the removed subtypes
        ' disappear.
        s_enlazarGrillaDocumento()
    End Sub

    Protected Sub bus_familia_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_familia.seleccionar
        s_enlazarfamilia()
    End Sub

    ''' <summary>
    ''' The first query only checks whether the family has any models; s_enlazarModelos queries them
    ''' again. With no family selected it binds with family id 0 and clears the message; an empty
    ''' family clears the grid and shows the empty-grid message.
    ''' </summary>
    Private Sub s_enlazarfamilia()
        If bus_familia.ValorSeleccionado > 0 Then
            Dim dtt_modelos As DataTable
            dtt_modelos = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & bus_familia.ValorSeleccionado, "", "id as id_modelo,[catalogo.equipo] as modelo", web.f_str_empresaActual("cat_catalogo"))
            If dtt_modelos.Rows.Count > 0 Then
                s_enlazarModelos(bus_familia.ValorSeleccionado)
                lbl_mensaje.Text = ""
            Else
                grv_modelos.DataSource = Nothing
                grv_modelos.DataBind()
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
            End If
        Else
            s_enlazarModelos(0)
            lbl_mensaje.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the ViewState model table for the family, adding string columns "checked" and
    ''' "orden" that both default to "0". It then copies in the active links of this attribute.
    ''' Example: if model 15 is linked with orden 3, its row gets checked "1" and orden 3, while
    ''' unlinked models stay "0" and "0".
    ''' </summary>
    Private Sub s_enlazarModelos(ByVal p_int_idFamilia As Integer)
        Dim chb_seleccionar As CheckBox
        Dim dtt_modelos As DataTable = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & p_int_idFamilia, "", "id as id_modelo,[catalogo.equipo] as modelo", web.f_str_empresaActual("cat_catalogo"))
        ' Kept in ViewState so that paging and the later save work from the same table across
        ' postbacks.
        a_dtt_modelos = dtt_modelos
        Dim dcl_columnaSeleccionar As New DataColumn("checked")
        With dcl_columnaSeleccionar
            .DataType = Type.GetType("System.String")
            .DefaultValue = "0"
        End With
        a_dtt_modelos.Columns.Add(dcl_columnaSeleccionar)
        Dim dcl_columnaOrden As New DataColumn("orden")
        With dcl_columnaOrden
            .DataType = Type.GetType("System.String")
            .DefaultValue = "0"
        End With
        a_dtt_modelos.Columns.Add(dcl_columnaOrden)
        Dim dtt_modelosSeleccionados As DataTable = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("active=1 and id_atributo=" & a_int_idRegistro & " and cat_catalogo_equipo_id_familia=" & p_int_idFamilia, "", "id,[id_catalogo.equipo] as id_modelo,orden", web.f_str_empresaActual("cat_catalogo"))
        Dim drs_filaModelo() As DataRow
        For Each dtr_fila As DataRow In dtt_modelosSeleccionados.Rows
            ' A linked model that is absent from the family's model list matches no row and is
            ' skipped.
            drs_filaModelo = a_dtt_modelos.Select("id_modelo=" & dtr_fila("id_modelo"))
            If drs_filaModelo.Length > 0 Then
                drs_filaModelo(0)("checked") = "1"
                drs_filaModelo(0)("orden") = dtr_fila("orden")
            End If
        Next
        grv_modelos.DataSource = a_dtt_modelos
        grv_modelos.DataBind()
        ' The header select-all checkbox receives a client onclick carrying the number of rows on
        ' the current page, and is reset to unchecked with its localized text.
        chb_seleccionar = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodo(this," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
    End Sub

    ''' <summary>
    ''' Sends the list of "id,orden" strings to the bulk model update for this attribute; nothing is
    ''' sent when the list is Nothing or empty.
    ''' </summary>
    Protected Sub s_agregarModelos(ByVal p_arr_modelosSeleccionados As ArrayList)
        Dim str_mensaje As String = ""
        If Not p_arr_modelosSeleccionados Is Nothing AndAlso p_arr_modelosSeleccionados.Count > 0 Then
            str_mensaje = samm_datos.cat_catalogo_equipo_atributo.f_str_actualizarXcatalogo_equipos(p_arr_modelosSeleccionados, a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("cat_catalogo"), web.f_str_licencia(True))
        End If
    End Sub

    ''' <summary>
    ''' Restricts the subtype multi-search to the chosen document types. Example: "3, x,7" parses to
    ''' {"3","7"}, giving the filter "id_tipoDocumento in (3,7)". An empty selection, or one with no
    ''' valid integers, clears the filter; the search is rebound either way.
    ''' </summary>
    Protected Sub bum_tipoDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bum_tipoDocumento.seleccionar
        Dim arr_idsTipo As String() = Nothing
        If bum_tipoDocumento.ValorSeleccionado <> "" Then
            arr_idsTipo = f_arr_idsEnteros(bum_tipoDocumento.ValorSeleccionado)
        End If
        If arr_idsTipo IsNot Nothing AndAlso arr_idsTipo.Length > 0 Then
            bum_subtipoDocumento.a_str_filtros = "id_tipoDocumento in (" & String.Join(",", arr_idsTipo) & ")"
        Else
            bum_subtipoDocumento.a_str_filtros = ""
        End If
        bum_subtipoDocumento.s_enlazar()
    End Sub

    ''' <summary>
    ''' Ensures that each selected subtype has an active link. All links of the attribute are
    ''' loaded, active or not. An id with no link gets a new active link with order 0, an inactive
    ''' link is reactivated by its id, and an already active link is left alone, so reselecting a
    ''' subtype creates no duplicate.
    ''' </summary>
    Protected Sub bum_subtipoDocumento_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bum_subtipoDocumento.seleccionar
        If (bum_subtipoDocumento.ValorSeleccionado IsNot Nothing) And (bum_subtipoDocumento.ValorSeleccionado <> "") Then
            Dim dtt_subAtributo As DataTable = samm_datos.doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("id_atributo=" & a_int_idRegistro, "", "id,id_subtipoDocumento,active", web.f_str_empresaActual("doc_subtipoDocumento_atributo"))
            Dim drs_filaSeleccionada() As DataRow
            Dim obj_subtipoAtributo As samm_datos.doc_subtipoDocumento_atributo
            Dim id_subtipoDocumento As String
            For Each id_subtipoDocumento In f_arr_idsEnteros(bum_subtipoDocumento.ValorSeleccionado)
                drs_filaSeleccionada = dtt_subAtributo.Select("[id_subtipoDocumento]=" & id_subtipoDocumento)
                If drs_filaSeleccionada.Length = 0 Then
                    obj_subtipoAtributo = New samm_datos.doc_subtipoDocumento_atributo(0, web.f_int_usuarioActual)
                    obj_subtipoAtributo.a_int_id_atributo = a_int_idRegistro
                    obj_subtipoAtributo.a_int_id_subtipoDocumento = id_subtipoDocumento
                    obj_subtipoAtributo.a_int_orden = 0
                    obj_subtipoAtributo.a_bol_active = True
                    obj_subtipoAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("doc_documentoAtributo"), Nothing)
                ElseIf drs_filaSeleccionada(0)("active") = False Then
                    samm_datos.doc_subtipoDocumento_atributo.f_strActivarXID(drs_filaSeleccionada(0)("id"), True, web.f_int_usuarioActual, Nothing)
                End If
            Next
        End If
        s_enlazarGrillaDocumento()
    End Sub

    Protected Sub btn_aplicarTodos(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aplicarTodaFamilia.Click
        s_aplicarTodos()
    End Sub

    ''' <summary>
    ''' Keeps only the comma-separated entries that parse as Integer and re-formats them. Example:
    ''' "4, 09,a" gives {"4","9"}. An empty string gives an empty array. Because the ids are rebuilt
    ''' from integers, the SQL-like filters they are joined into contain only digits.
    ''' </summary>
    Private Function f_arr_idsEnteros(ByVal p_str_valores As String) As String()
        Dim lst_ids As New List(Of String)
        Dim int_id As Integer
        For Each str_valor As String In p_str_valores.Split(","c)
            If Integer.TryParse(str_valor.Trim(), int_id) Then
                lst_ids.Add(int_id.ToString())
            End If
        Next
        Return lst_ids.ToArray()
    End Function


#End Region

#Region "documentos"


    ''' <summary>
    ''' Model table for the selected family, held in ViewState; it is Nothing until s_enlazarModelos
    ''' has run in some request.
    ''' </summary>
    Private Property a_dtt_modelos() As DataTable
        Get
            Return Me.ViewState("a_dtt_modelos")
        End Get
        Set(ByVal value As DataTable)
            Me.ViewState("a_dtt_modelos") = value
        End Set
    End Property
    ''' <summary>
    ''' Binds the active subtype links of the attribute together with their order. The header
    ''' select-all checkbox is configured only when there is at least one row.
    ''' </summary>
    Public Sub s_enlazarGrillaDocumento()
        Dim chb_seleccionar As CheckBox
        Dim dtt_subtipos As DataTable = samm_datos.doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento,orden", web.f_str_empresaActual("cat_subtipoDocumento_atributo"))
        grd_subtipos.DataSource = dtt_subtipos
        grd_subtipos.DataBind()
        If dtt_subtipos.Rows.Count > 0 Then
            chb_seleccionar = DirectCast(grd_subtipos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
            chb_seleccionar.Attributes("onclick") = "s_checkTodo(this," & grd_subtipos.Rows.Count & ");"
            chb_seleccionar.Checked = False
            chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        End If
    End Sub

#End Region

#Region "general"

    ''' <summary>
    ''' Runs the base binding first, then clears the family search, then rebinds everything for the
    ''' given attribute.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_idAtributo As Integer)
        MyBase.s_enlazar(p_idAtributo)
        bus_familia.s_limpiar()
        s_enlazarModelosAtributo(p_idAtributo)
    End Sub

    ''' <summary>
    ''' Stores the attribute id and empties the model grid. For a positive id it loads the attribute
    ''' and its section: usage 1 shows the equipment table, and any other value shows the documents
    ''' table and binds the subtype grid. The family model grid is rebound whenever a family is
    ''' still selected, whichever table is visible.
    ''' </summary>
    Private Sub s_enlazarModelosAtributo(ByVal p_idAtributo As Integer)
        a_int_idRegistro = p_idAtributo
        grv_modelos.DataSource = Nothing
        grv_modelos.DataBind()
        If p_idAtributo > 0 Then
            s_inicializarControles()
            Dim atributo As New samm_datos.cat_atributo(a_int_idRegistro, web.f_int_usuarioActual)
            Dim seccion As New samm_datos.cat_seccionAtributo(atributo.a_int_id_seccionAtributo, web.f_int_usuarioActual)
            If seccion.a_int_id_usoSeccionAtributo = 1 Then
                tbl_Equipo.Visible = True
                tbl_Documentos.Visible = False
            Else
                tbl_Equipo.Visible = False
                tbl_Documentos.Visible = True
                s_enlazarGrillaDocumento()
            End If
        End If
        If bus_familia.ValorSeleccionado > 0 Then
            s_enlazarfamilia()
        End If
    End Sub

#End Region

#Region "metodos"

    ''' <summary>
    ''' Resets the tipo and subtipo labels to their localized texts, clears the text of both
    ''' multi-searches, rebinds the family search and clears the message.
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_tipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_tipodocumento")
        lbl_subtipo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        bum_subtipoDocumento.TextoSeleccionado = ""
        bum_tipoDocumento.TextoSeleccionado = ""
        bus_familia.s_enlazar()
        lbl_mensaje.Text = ""

    End Sub

    ''' <summary>
    ''' Opens the page-level popup, loading the apply-to-all control with the attribute id as its
    ''' parameter. The DirectCast requires the hosting page to be a FormularioASPX.
    ''' </summary>
    Private Sub s_aplicarTodos()
        DirectCast(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
        DirectCast(Page, FormularioASPX).popup.a_str_control = "cat/pop_aplicarTodos.ascx"
        DirectCast(Page, FormularioASPX).popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "pop_aplicarTodos")
        DirectCast(Page, FormularioASPX).popup.a_str_parametro = a_int_idRegistro
        DirectCast(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Comma-separated ids of the rows left unchecked during one save. It is reset at the start of
    ''' f_arr_elementosSeleccionados, and its trailing comma is trimmed before
    ''' s_eliminarDeseleccionados reads it.
    ''' </summary>
    Public Property a_strV_elementosDeseleccionados() As String
        Get
            Return ViewState("a_strV_elementosDeseleccionados")
        End Get
        Set(ByVal value As String)
            ViewState("a_strV_elementosDeseleccionados") = value
        End Set
    End Property


    ''' <summary>
    ''' Writes the checkbox state of the visible page into the model table and records the unchecked
    ''' ids of that page only. It then returns "id,orden" for every row of the whole table marked
    ''' "1", including rows on other pages that were marked during earlier paging. Example: model 15
    ''' checked with orden 2 yields "15,2".
    ''' </summary>
    Private Function f_arr_ListaModelosSeleccionados() As ArrayList
        Dim arr_lista As New ArrayList
        Dim chk_seleccionar As CheckBox
        Dim lbl_idModelo As Label
        For Each dgr_modelo As GridViewRow In grv_modelos.Rows
            chk_seleccionar = DirectCast(dgr_modelo.FindControl("chb_seleccionar"), CheckBox)
            lbl_idModelo = DirectCast(dgr_modelo.FindControl("lbl_idModelo"), Label)
            If chk_seleccionar.Checked Then
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("checked") = "1"
            Else
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("checked") = "0"
                a_strV_elementosDeseleccionados = a_strV_elementosDeseleccionados & lbl_idModelo.Text & ","
            End If
        Next
        For Each dtr_fila As DataRow In a_dtt_modelos.Rows
            If dtr_fila("checked") <> Nothing And dtr_fila("checked") <> "0" AndAlso Not arr_lista.Contains(dtr_fila("id_modelo")) Then
                arr_lista.Add(dtr_fila("id_modelo") & "," & dtr_fila("orden"))
            End If
        Next
        Return arr_lista
    End Function

    ''' <summary>
    ''' Step order matters here. Collecting the selection fills the deselected list, which is then
    ''' trimmed (for example, "12,15," becomes "12,15") and deactivated before the caller runs the
    ''' bulk update. For models the list covers only the visible page.
    ''' </summary>
    Private Function f_arr_elementosSeleccionados(ByVal p_bol_Modelo As Boolean) As ArrayList
        a_strV_elementosDeseleccionados = ""
        Dim arr_modelos As ArrayList
        If Not p_bol_Modelo Then
            arr_modelos = f_arr_subtiposSeleccionados()
        Else
            arr_modelos = f_arr_ListaModelosSeleccionados()
        End If

        If a_strV_elementosDeseleccionados <> "" Then
            a_strV_elementosDeseleccionados = a_strV_elementosDeseleccionados.Substring(0, a_strV_elementosDeseleccionados.Length - 1)
            s_eliminarDeseleccionados(p_bol_Modelo)
        End If

        Return arr_modelos

    End Function


    ''' <summary>
    ''' Loads every link of the attribute, active or not, and deactivates every link row matching
    ''' each deselected model or subtype id. Error texts are concatenated over all attempts and
    ''' thrown as one exception, which stops the save handler before its bulk update and success
    ''' message.
    ''' </summary>
    Private Sub s_eliminarDeseleccionados(ByVal p_bol_modelo As Boolean)
        Dim dtv_modelos As DataView
        Dim str_mensajeError As String = ""
        If p_bol_modelo Then
            dtv_modelos = New DataView(samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("id_atributo=" & a_int_idRegistro, "", "id,[id_catalogo.equipo]", ""))
            Dim str_deselecionado As String
            Dim int_contador As Integer
            For Each str_deselecionado In a_strV_elementosDeseleccionados.Split(",")
                dtv_modelos.RowFilter = "[id_catalogo.equipo]=" & str_deselecionado
                For int_contador = 0 To dtv_modelos.Count - 1
                    str_mensajeError = str_mensajeError & samm_datos.cat_catalogo_equipo_atributo.f_strActivarXID(dtv_modelos.Item(int_contador)("id"), 0, web.f_int_usuarioActual, Nothing)
                Next
            Next
        Else
            dtv_modelos = New DataView(samm_datos.doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("id_atributo=" & a_int_idRegistro, "", "id,id_subtipodocumento", ""))
            Dim str_deseleccionados As String
            Dim i As Integer
            For Each str_deseleccionados In a_strV_elementosDeseleccionados.Split(",")
                dtv_modelos.RowFilter = "id_subtipodocumento=" & str_deseleccionados
                For i = 0 To dtv_modelos.Count - 1
                    str_mensajeError = str_mensajeError & samm_datos.doc_subtipoDocumento_atributo.f_strActivarXID(dtv_modelos.Item(i)("id"), 0, web.f_int_usuarioActual, Nothing)
                Next
            Next
        End If
        If str_mensajeError <> "" Then
            Throw New Exception(str_mensajeError)
        End If
    End Sub

    ''' <summary>
    ''' For each checked row, adds "id,orden" only when the subtype still has an active link, with a
    ''' blank order becoming 0; unchecked rows go to the deselected list. Example: subtype 8 checked
    ''' with a blank order yields "8,0".
    ''' </summary>
    Private Function f_arr_subtiposSeleccionados() As ArrayList

        Dim arr_modelos As New ArrayList
        Dim chk_seleccionar As CheckBox
        Dim txt_orden As TextBox
        Dim dtt_subtiposDocumento As DataTable = samm_datos.doc_subtipoDocumento_atributo.f_dttdoc_subtipoDocumento_atributos("active=1 and id_atributo=" & a_int_idRegistro, "", "id,doc_subtipoDocumento_subtipoDocumento,doc_subtipoDocumento_subtipoDocumento_codigo,doc_subtipoDocumento_prefijo,id_subtipoDocumento,orden", web.f_str_empresaActual("cat_subtipoDocumento_atributo"))
        Dim lbl_idSubtipo As Label
        For Each dgr_subtipo As GridViewRow In grd_subtipos.Rows
            chk_seleccionar = DirectCast(dgr_subtipo.FindControl("chb_seleccionar"), CheckBox)
            txt_orden = DirectCast(dgr_subtipo.FindControl("txt_orden"), TextBox)
            lbl_idSubtipo = DirectCast(dgr_subtipo.FindControl("lbl_idSubtipo"), Label)
            If chk_seleccionar.Checked Then
                dtt_subtiposDocumento.DefaultView.RowFilter = "id_subtipodocumento=" & lbl_idSubtipo.Text
                If Not arr_modelos.Contains(lbl_idSubtipo.Text) And dtt_subtiposDocumento.DefaultView.ToTable.Rows.Count > 0 Then
                    arr_modelos.Add(lbl_idSubtipo.Text & "," & IIf(txt_orden.Text = "", 0, txt_orden.Text))
                End If
            Else
                a_strV_elementosDeseleccionados = a_strV_elementosDeseleccionados & lbl_idSubtipo.Text & ","
            End If
        Next
        Return arr_modelos
    End Function

    ''' <summary>
    ''' Sends the "id,orden" pairs to the bulk subtype update; nothing is sent for Nothing or an
    ''' empty list.
    ''' </summary>
    Protected Sub s_agregarSubtipos(ByVal p_arr_modelosSeleccionados As ArrayList)
        Dim str_mensaje As String = ""
        If Not p_arr_modelosSeleccionados Is Nothing AndAlso p_arr_modelosSeleccionados.Count > 0 Then
            str_mensaje = samm_datos.doc_subtipoDocumento_atributo.f_str_actualizarXsubtipo(p_arr_modelosSeleccionados, a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("cat_catalogo"), web.f_str_licencia(True))
        End If
    End Sub

    ''' <summary>
    ''' s_cargarModelos runs first because it is the only step that copies the typed order values
    ''' into the table; the list builder reads only checkboxes. After the deactivation and the bulk
    ''' update, the grids are rebound from the database so they show the saved state.
    ''' </summary>
    Protected Sub bti_guardarModelos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarModelos.Click
        lbl_mensaje.Text = ""
        If lbl_mensaje.Text = "" Then
            s_cargarModelos()
            s_agregarModelos(f_arr_elementosSeleccionados(True))
            s_enlazarModelosAtributo(a_int_idRegistro)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "verificarInformacion") & " - " & web.f_str_textoDesdeArchivoRecurso("res_mensajes", "grillaVacia")
        End If
    End Sub

    ''' <summary>
    ''' Same flow for subtypes: collect the checked pairs, deactivate the unchecked links, run the
    ''' bulk update, then rebind and show the success message.
    ''' </summary>
    Protected Sub bti_guardarSubtipos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarSubtipos.Click
        lbl_mensaje.Text = ""
        If lbl_mensaje.Text = "" Then
            s_agregarSubtipos(f_arr_elementosSeleccionados(False))
            s_enlazarModelosAtributo(a_int_idRegistro)
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
            lbl_subtipo.Visible = True
        End If
    End Sub

#End Region

#Region "  grilla  "


    ''' <summary>
    ''' Only the visible page posts its controls back, so its checks and orders are saved into the
    ''' table before switching pages. Rebinding from the table then lets RowDataBound restore the
    ''' checks on the new page.
    ''' </summary>
    Protected Sub grv_modelos_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles grv_modelos.PageIndexChanging
        s_cargarModelos()
        grv_modelos.PageIndex = e.NewPageIndex
        grv_modelos.DataSource = a_dtt_modelos
        grv_modelos.DataBind()
        Dim chb_seleccionar As CheckBox = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodo(this," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
    End Sub

    ''' <summary>
    ''' For each visible row, stores the checked flag ("1" or "0") and the order into the matching
    ''' table row, with a blank order stored as "0". The header checkbox is reset at the same time.
    ''' </summary>
    Private Sub s_cargarModelos()
        Dim chb_seleccionar As CheckBox = DirectCast(grv_modelos.HeaderRow.FindControl("chb_seleccionar"), CheckBox)
        chb_seleccionar.Attributes("onclick") = "s_checkTodo(this," & grv_modelos.Rows.Count & ");"
        chb_seleccionar.Checked = False
        chb_seleccionar.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccionarTODO")
        Dim chk_seleccionar As CheckBox
        Dim lbl_idModelo As Label
        Dim txt_orden As TextBox
        For Each dgr_modelo As GridViewRow In grv_modelos.Rows
            chk_seleccionar = DirectCast(dgr_modelo.FindControl("chb_seleccionar"), CheckBox)
            lbl_idModelo = DirectCast(dgr_modelo.FindControl("lbl_idModelo"), Label)
            txt_orden = DirectCast(dgr_modelo.FindControl("txt_orden"), TextBox)
            If chk_seleccionar.Checked Then
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("checked") = "1"
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("orden") = IIf(txt_orden.Text <> "", txt_orden.Text, "0")
            Else
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("checked") = "0"
                a_dtt_modelos.Select("id_modelo=" & lbl_idModelo.Text)(0)("orden") = IIf(txt_orden.Text <> "", txt_orden.Text, "0")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks the row's checkbox when its lbl_seleccionar label reads "1". Rows without that label,
    ''' such as the header, are skipped.
    ''' </summary>
    Protected Sub grv_modelos_RowDataBound(ByVal sender As Object, ByVal e As GridViewRowEventArgs) Handles grv_modelos.RowDataBound
        If DirectCast(e.Row.FindControl("lbl_seleccionar"), Label) IsNot Nothing Then
            If DirectCast(e.Row.FindControl("lbl_seleccionar"), Label).Text <> "" And DirectCast(e.Row.FindControl("lbl_seleccionar"), Label).Text = "1" Then
                With DirectCast(e.Row.FindControl("chb_seleccionar"), CheckBox)
                    .Checked = True
                End With
            End If
        End If
    End Sub

#End Region

End Class
