' A user control that edits, searches and displays document subtype records. Page_Load runs
' s_inicializarControles once; that method labels the fields from resource files and reads the
' "tid" and "id" query strings to fix the type lookup, show or hide rows that depend on the type,
' and preselect radio values, then calls s_enlazar, which fills the fields and picks the form
' state. s_cambiarEstadoControles restyles the controls for the blocked, search or edit state. The
' save button either persists the fields through s_guardarFormulario or, in search state, passes
' f_str_obtenerFiltro's filter string to the grid. The lookup's filter text "id=<type>" is shared
' state that later save and hide steps compare against.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web
Imports capadatos
Imports System.Web

Partial Class controles_seg_doc_subtipoDocumento
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid. It
    ''' decides whether auxiliary texts are bound, how the type lookup is filled and whether the
    ''' form may enter edit state. As a plain instance field it holds only for the request in which
    ''' s_enlazar ran.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

#Region "Propiedades y atributos públicos"

#End Region

#Region "Eventos generados"

    ''' <summary>
    ''' Setup runs only on the first request; on postbacks the controls keep their posted and
    ''' view-state values, which a second run would overwrite with record defaults.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Si se está cargando por primera vez el control
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' The same button does two jobs depending on a_enu_estadoFormulario: in Edicion it saves; in
    ''' Busqueda it sends the filter built from the fields. In any other state, such as Bloqueo, a
    ''' click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            s_guardarFormulario()
            ' The grid is told to refresh with "guardarRegistro" once s_guardarFormulario returns,
            ' whatever it wrote to lbl_mensaje.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The filter string travels as the CommandArgument, so the grid receives a ready-made
            ' condition such as "1=1 and [prefijo] like '%x%'".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Checking the box attaches the help-bubble handlers to the fields; unchecking removes part of
    ''' them through quitarToolTipAyuda.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Si se está cargando por primera vez el control 
    ''' se asignan los binding necesarios y se establecen 
    ''' las propiedades a los controles.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub s_inicializarControles()
        ' Each label's text comes from the "res_metadata" resource file under a key built as
        ' table_field.
        lbl_subtipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento")
        lbl_subtipoDocumento_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_subtipodocumento_codigo")
        lbl_id_tipoDocumento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_id_tipodocumento")
        lbl_prefijo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_prefijo")
        lbl_consecutivo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_consecutivo")
        ' The validation summary header comes from the "res_mensajes" file, not from
        ' "res_metadata".
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        lbl_programar.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_programarplaneadas")
        lbl_carg_solicitante.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_solicitante")
        lbl_carg_urgente.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_urgente")
        lbl_centroCosto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_centrocosto")
        lbl_incoterm.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cargar_incoterm")
        lbl_bloqueaDes.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_bloquearDespacho")
        lbl_ejecDevolucion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_ejecDevolucion")
        lbl_cerrarSol.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_cerrarSol")
        lbl_tipocobro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_tipoCobro")
        lbl_mostrarpendiente.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipoDocumento_mostrarPendiente")
        lbl_cantidadAuxiliar.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_subtipodocumento_cantidadAuxiliar")


        ' The list is cleared first so the items are not duplicated. Each enu_tipoCobro member
        ' becomes one item: its text is the "res_etiquetas_doc" entry named after the member and
        ' its value is the member's integer, which s_guardarFormulario later reads back with CInt.
        drp_tipocobro.Items.Clear()
        For Each estadoDocumento As enu_tipoCobro In [Enum].GetValues(GetType(enu_tipoCobro))
            drp_tipocobro.Items.Add(New ListItem(web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", estadoDocumento.ToString), CInt(estadoDocumento)))
        Next

        ' When "tid" is present, the lookup is locked to that single type through the filter
        ' "id=<tid>", preselected and made required. For example, tid=3 gives the filter "id=3".
        ' The charge-type row tr_tipoCobro shows only when tid is 5.
        If Request.QueryString("tid") <> "" Then
            tr_tipoCobro.Visible = CInt(Request.QueryString("tid")) = 5

            CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=" & Request.QueryString("tid")
            bus_tipoDocumento.ValorSeleccionado = Request.QueryString("tid")
            bus_tipoDocumento.a_bln_obligatorio = True
            ' The comparison is on the literal filter text, so only "id=1", "id=3" and "id=7"
            ' reveal the solicitor option. Type 1 defaults it to 0, and types 3 and 7 default it
            ' to 1; s_enlazar later overwrites this choice when an "id" is given.
            If CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=7" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=3" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=1" Then
                lbl_carg_solicitante.Visible = True
                rbl_carg_solicitante.Visible = True
                If CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=1" Then
                    rbl_carg_solicitante.SelectedValue = 0
                End If
                If CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=3" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=7" Then
                    rbl_carg_solicitante.SelectedValue = 1
                End If
            End If
            ' The type is loaded only to compare its a_int_id with 9, which shows the bloqueaDes
            ' and ejecDevolucion rows; for every other type both rows are hidden.
            Dim tipoDocumento As New samm_datos.doc_tipoDocumento(CInt(Request.QueryString("tid")), web.f_int_usuarioActual)

            If tipoDocumento.a_int_id = 9 Then
                rbl_bloqueaDes.Visible = True
                lbl_bloqueaDes.Visible = True
                rbl_ejecDevolucion.Visible = True
                lbl_ejecDevolucion.Visible = True
            Else
                rbl_bloqueaDes.Visible = False
                lbl_bloqueaDes.Visible = False
                rbl_ejecDevolucion.Visible = False
                lbl_ejecDevolucion.Visible = False
            End If
        End If

        ' The record read from the "id" query string supplies the default radio selections set
        ' below, before s_enlazar binds the full record.
        Dim documento_Temp As New samm_datos.doc_subtipoDocumento(CInt(Request.QueryString("id")), web.f_int_usuarioActual)
        Dim documento As New samm_datos.doc_subtipoDocumento(CInt(Request.QueryString("id")), web.f_int_usuarioActual)

        ' When an id is given, or no tid is given, this sets the lookup to the type stored on the
        ' record loaded from the id query string.
        If Request.QueryString("id") <> "" OrElse Request.QueryString("tid") = "" Then
            bus_tipoDocumento.ValorSeleccionado = documento.a_int_id_tipoDocumento
        End If
        ' The lookup's selected id is concatenated into the condition. The urgency row shows only
        ' when an active type with esUrgente = 1 and that id exists for the current company.
        Dim tableURG As DataTable = samm_datos.doc_tipoDocumento.f_dttdoc_tipoDocumentos("active = 1 and esUrgente = 1 and id = " & bus_tipoDocumento.ValorSeleccionado & " ", "", "", web.f_str_empresaActual)
        ' The cost centre, auxiliary quantity and incoterm rows are always visible after setup,
        ' whatever the type.
        lbl_centroCosto.Visible = True
        rbl_centroCosto.Visible = True
        lbl_cantidadAuxiliar.Visible = True
        rbl_cantidadAuxiliar.Visible = True
        lbl_incoterm.Visible = True
        rbl_incoterm.Visible = True
        If tableURG.Rows.Count > 0 Then
            lbl_carg_urgente.Visible = True
            rbl_carg_urgente.Visible = True
        Else
            lbl_carg_urgente.Visible = False
            rbl_carg_urgente.Visible = False
        End If
        ' The radio lists use "1" for True and "0" for False. s_guardarFormulario converts
        ' SelectedValue back to Boolean, so any new item values must keep this pair.
        If documento.a_bol_valUrgente = True Then
            rbl_carg_urgente.SelectedValue = 1
        Else
            rbl_carg_urgente.SelectedValue = 0
        End If
        If documento.a_bol_verCentroCosto = True Then
            rbl_centroCosto.SelectedValue = 1
        Else
            rbl_centroCosto.SelectedValue = 0
        End If
        ' Any nonzero value shows as "1". For example, a stored 2 displays as 1, and a later save
        ' stores 1.
        If documento.a_int_mostrarPendienteDocumento = 0 Then
            rbl_mostrarpendien.SelectedValue = 0
        Else
            rbl_mostrarpendien.SelectedValue = 1
        End If
        If documento.a_bol_verIncoterm = True Then
            rbl_incoterm.SelectedValue = 1
        Else
            rbl_incoterm.SelectedValue = 0
        End If
        If documento.a_bol_bloquearDespacho = True Then
            rbl_bloqueaDes.SelectedValue = 1
        Else
            rbl_bloqueaDes.SelectedValue = 0
        End If
        If documento.a_bol_ejecutaDevolucion = True Then
            rbl_ejecDevolucion.SelectedValue = 1
        Else
            rbl_ejecDevolucion.SelectedValue = 0
        End If

        ' The close-request option exists only for type 1. For other types it is hidden and forced
        ' to "0", so a save stores False for them.
        If CInt(bus_tipoDocumento.ValorSeleccionado) = 1 Then
            lbl_cerrarSol.Visible = True
            rbl_cerrarSol.Visible = True
            If documento.a_bol_cerrarSol = True Then
                rbl_cerrarSol.SelectedValue = 1
            Else
                rbl_cerrarSol.SelectedValue = 0
            End If
        Else
            lbl_cerrarSol.Visible = False
            rbl_cerrarSol.Visible = False
            rbl_cerrarSol.SelectedValue = 0
        End If
        ' This is only a default; s_enlazar replaces it with the record's value when an "id" is
        ' given.
        rbl_cantidadAuxiliar.SelectedValue = 0


        ' Binding runs after the defaults above, so the stored values win and the form state gets
        ' set. The query string is converted to Integer on the call.
        If Request.QueryString("id") <> "" Then
            s_enlazar(Request.QueryString("id"))
        End If

        ' A radio item whose text has the form "resourceFile,key" is replaced by that resource
        ' text. The Contains check stops text that is already translated from being split again.
        ' Each of the following With blocks applies the same rule to another list, and each
        ' assumes exactly two items.
        With rbl_programar
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        With rbl_cantidadAuxiliar
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        With rbl_mostrarpendien
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        With rbl_carg_solicitante
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        With rbl_carg_urgente
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        With rbl_centroCosto
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        With rbl_incoterm
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        With rbl_bloqueaDes
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        With rbl_ejecDevolucion
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With
        With rbl_cerrarSol
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

    End Sub

    ''' <summary>
    ''' The base class runs first; then each state adds a CSS suffix: "_blo" for Bloqueo, "_bus" for
    ''' Busqueda and none for Edicion. The cerrarSol, bloqueaDes, ejecDevolucion and mostrarpendien
    ''' lists are not restyled here.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Blocked state hides the upper-bound search box and drops the required flag from the
        ' lookup.
        If a_enu_estadoFormulario = enu_estadoFormulario.Bloqueo Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_subtipoDocumento.CssClass = "txt_formulario_blo"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario_blo"
            CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_blo"
            txt_prefijo.CssClass = "txt_formulario_blo"
            txt_consecutivo.CssClass = "txt_entero_blo"
            rbl_programar.CssClass = "rbl_blo" 'se cambio el css se acomodo al tamaño de la lista
            rbl_carg_solicitante.CssClass = "rbl_blo"
            rbl_centroCosto.CssClass = "rbl_blo"
            rbl_incoterm.CssClass = "rbl_blo"
            rbl_carg_urgente.CssClass = "rbl_blo"
            rbl_cantidadAuxiliar.CssClass = "rbl_blo"
        End If

        ' The fields are cleared before the search controls appear, so values from the last record
        ' do not become filter conditions.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_subtipoDocumento.CssClass = "txt_formulario_bus"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario_bus"
            CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).CssClass = "_bus"
            txt_prefijo.CssClass = "txt_formulario_bus"
            txt_consecutivo.CssClass = "txt_entero_bus"
            rbl_programar.CssClass = "rbl_bus"
            rbl_carg_solicitante.CssClass = "rbl_bus"
            rbl_centroCosto.CssClass = "rbl_bus"
            rbl_incoterm.CssClass = "rbl_bus"
            rbl_cantidadAuxiliar.CssClass = "rbl_bus"
            rbl_carg_urgente.CssClass = "rbl_bus"

        End If

        ' Edit state makes the lookup required again in validation group "form" through
        ' s_controlesEdicion.
        If a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_subtipoDocumento.CssClass = "txt_formulario"
            txt_subtipoDocumento_codigo.CssClass = "txt_formulario"
            CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).CssClass = ""
            txt_prefijo.CssClass = "txt_formulario"
            txt_consecutivo.CssClass = "txt_entero"
            rbl_programar.CssClass = "rbl"
            rbl_cantidadAuxiliar.CssClass = "rbl"
            rbl_carg_solicitante.CssClass = "rbl"
            rbl_centroCosto.CssClass = "rbl"
            rbl_incoterm.CssClass = "rbl"
            rbl_carg_urgente.CssClass = "rbl"
        End If

    End Sub

    ''' <summary>
    ''' Only the text boxes and the lookup are reset. Radio lists and the charge drop-down keep
    ''' their selections, so in search state a chosen rbl_programar value still adds a condition in
    ''' f_str_obtenerFiltro.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_subtipoDocumento.Text = ""
        txt_subtipoDocumento_codigo.Text = ""
        bus_tipoDocumento.s_limpiar()
        txt_prefijo.Text = ""
        txt_consecutivo.Text = ""
    End Sub

#End Region

#Region "Metodos públicos"

    ''' <summary>
    ''' After the base focus, client focus moves to the subtype name box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_subtipoDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less leave the form untouched, including its state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            ' The record is read using p_int_idRegistro, which also becomes the selected id.
            Dim m_doc_subtipoDocumento As samm_datos.doc_subtipoDocumento = New samm_datos.doc_subtipoDocumento(p_int_idRegistro, web.f_int_usuarioActual)
            ' The charge-type and type-9 rows are recomputed from the record's own type, because
            ' the "tid" query string may be missing or differ.
            tr_tipoCobro.Visible = CInt(m_doc_subtipoDocumento.a_int_id_tipoDocumento) = 5

            If m_doc_subtipoDocumento.a_int_id_tipoDocumento = 9 Then
                rbl_bloqueaDes.Visible = True
                lbl_bloqueaDes.Visible = True
                rbl_ejecDevolucion.Visible = True
                lbl_ejecDevolucion.Visible = True
            Else
                rbl_bloqueaDes.Visible = False
                lbl_bloqueaDes.Visible = False
                rbl_ejecDevolucion.Visible = False
                lbl_ejecDevolucion.Visible = False
            End If

            ' The uid, not the id, is what the editability check receives, together with the table
            ' name.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = m_doc_subtipoDocumento.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_subtipoDocumento")

            ' A record that cannot be edited gets its auxiliary texts loaded, so the lookup can
            ' display a_str_tipoDocumento_aux as plain text instead of a selectable value.
            If Not m_bol_registroEditable Then
                m_doc_subtipoDocumento.f_str_enlazarAuxiliares()
            End If

            txt_subtipoDocumento.Text = m_doc_subtipoDocumento.a_str_subtipoDocumento
            txt_subtipoDocumento_codigo.Text = m_doc_subtipoDocumento.a_str_subtipoDocumento_codigo

            ' An editable record puts its type into the lookup and restricts it with "id=<type>".
            ' That filter text is what the id=1/3/7 checks in s_guardarFormulario and
            ' s_ocultarControlesBusqueda compare against.
            If m_bol_registroEditable Then
                bus_tipoDocumento.ValorSeleccionado = m_doc_subtipoDocumento.a_int_id_tipoDocumento
                CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=" & m_doc_subtipoDocumento.a_int_id_tipoDocumento
                bus_tipoDocumento.a_str_texto = ""
            Else
                bus_tipoDocumento.a_str_texto = m_doc_subtipoDocumento.a_str_tipoDocumento_aux
            End If
            ' The prefix stays editable only while Documento.f_bln_existeDocumentoXsubtipoDoc
            ' reports no documents for this subtype.
            txt_prefijo.Enabled = Not Documento.f_bln_existeDocumentoXsubtipoDoc(m_doc_subtipoDocumento.a_int_id, web.f_str_empresaActual("doc_documento"))
            txt_prefijo.Text = m_doc_subtipoDocumento.a_str_prefijo

            ' IIf maps the stored Boolean onto the "1"/"0" item values.
            rbl_cantidadAuxiliar.SelectedValue = IIf(m_doc_subtipoDocumento.a_bol_cantidadAuxiliar, 1, 0)

            txt_consecutivo.Text = m_doc_subtipoDocumento.a_int_consecutivo

            rbl_programar.SelectedValue = IIf(m_doc_subtipoDocumento.a_bol_programarPlaneadas, 1, 0)
            rbl_carg_solicitante.SelectedValue = IIf(m_doc_subtipoDocumento.a_bol_cargarSolicitante, 1, 0)
            ' The drop-down values are the enu_tipoCobro integers added in s_inicializarControles,
            ' so the stored integer is matched as text.
            drp_tipocobro.SelectedValue = m_doc_subtipoDocumento.a_int_tipoCobro.ToString
            ' Any nonzero value selects "1", as in s_inicializarControles.
            rbl_mostrarpendien.SelectedValue = IIf(m_doc_subtipoDocumento.a_int_mostrarPendienteDocumento = 0, 0, 1)


            ' At this point a_int_idRegistroSeleccionado equals the positive id just bound, so for
            ' an editable record a_bln_puedeEditar decides between Edicion and Bloqueo. A record
            ' that cannot be edited always ends in Bloqueo.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                Else
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.Edicion
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.Bloqueo
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Bloqueo
            End If
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Se guarda el formulario en la base de datos
    ''' y se cierra la ventana o se notifica a la ventana
    ''' que la abrió el nuevo identificador.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub s_guardarFormulario()
        ' Objeto de la clase a guardar
        Dim m_doc_subtipoDocumento As New samm_datos.doc_subtipoDocumento(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' An empty result means success; any text is an error message that gets shown to the user.
        Dim p_str_resultadoTransaccion As String = ""

        ' Se establecen la propiedades del objeto
        m_doc_subtipoDocumento.a_bol_valUrgente = rbl_carg_urgente.SelectedValue
        '--ver centro de costos e incoterm
        m_doc_subtipoDocumento.a_bol_verCentroCosto = rbl_centroCosto.SelectedValue
        ' Like the other Boolean fields here, the value is assigned straight from SelectedValue
        ' through Visual Basic's string-to-Boolean conversion, where "1" gives True and "0" gives
        ' False.
        m_doc_subtipoDocumento.a_bol_verIncoterm = rbl_incoterm.SelectedValue

        m_doc_subtipoDocumento.a_str_subtipoDocumento = txt_subtipoDocumento.Text
        m_doc_subtipoDocumento.a_str_subtipoDocumento_codigo = txt_subtipoDocumento_codigo.Text
        ' The bloqueaDes and ejecDevolucion values are taken even while their rows are hidden; in
        ' that case they hold whatever setup or binding selected.
        m_doc_subtipoDocumento.a_bol_bloquearDespacho = rbl_bloqueaDes.SelectedValue
        m_doc_subtipoDocumento.a_bol_ejecutaDevolucion = rbl_ejecDevolucion.SelectedValue
        m_doc_subtipoDocumento.a_bol_cantidadAuxiliar = rbl_cantidadAuxiliar.SelectedValue
        m_doc_subtipoDocumento.a_bol_cerrarSol = rbl_cerrarSol.SelectedValue
        ' The selected value is the enum integer, so CInt gives back the enu_tipoCobro member.
        m_doc_subtipoDocumento.a_int_tipoCobro = CInt(drp_tipocobro.SelectedValue)
        m_doc_subtipoDocumento.a_int_mostrarPendienteDocumento = CInt(rbl_mostrarpendien.SelectedValue)
        ' A value of -1 means no type was chosen; the object then keeps the type it loaded for
        ' a_int_idRegistroSeleccionado.
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then
            m_doc_subtipoDocumento.a_int_id_tipoDocumento = CInt(bus_tipoDocumento.ValorSeleccionado)
        End If
        m_doc_subtipoDocumento.a_str_prefijo = txt_prefijo.Text

        ' A blank box keeps the loaded consecutive. CInt throws on text that is not numeric, and
        ' nothing in this method catches it.
        If txt_consecutivo.Text <> "" Then
            m_doc_subtipoDocumento.a_int_consecutivo = CInt(txt_consecutivo.Text)
        End If

        ' Only "1" gives True; any other numeric value gives False.
        m_doc_subtipoDocumento.a_bol_programarPlaneadas = IIf(CDbl(rbl_programar.SelectedValue) = 1, True, False)

        ' The solicitor flag is written only when the lookup filter is exactly "id=1", "id=3" or
        ' "id=7"; for other types the loaded value is kept unchanged.
        If CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=7" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=3" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=1" Then
            If txt_consecutivo.Text <> "" Then
                m_doc_subtipoDocumento.a_int_consecutivo = CInt(txt_consecutivo.Text)
            End If
            m_doc_subtipoDocumento.a_bol_cargarSolicitante = IIf(CDbl(rbl_carg_solicitante.SelectedValue) = 1, True, False)
        End If

        ' The consecutive is validated before any write. On failure the resource message becomes
        ' the result, and neither insert nor update runs.
        If Not Documento.f_bol_consecutivoValido(m_doc_subtipoDocumento, web.f_str_empresaActual) Then
            p_str_resultadoTransaccion = Resources.res_etiquetas_doc.consecutivoInvalido
        Else
            ' Si no tiene identificador quiere decir que se debe generar un nuevo registro
            If a_int_idRegistroSeleccionado = 0 Then
                ' Se insertan los los datos
                p_str_resultadoTransaccion = m_doc_subtipoDocumento.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            Else
                ' Se actualiza el registro
                p_str_resultadoTransaccion = m_doc_subtipoDocumento.f_strActualizar(Nothing)
            End If
        End If

        ' On error the message is prefixed with the generic save error text, and the form stays in
        ' its current state without closing.
        If p_str_resultadoTransaccion <> "" Then
            ' Muestra el mensaje de error
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & ":" & p_str_resultadoTransaccion
        Else
            lbl_mensaje.Text = "" ' Que no muestre nada
            ' The type is found through the subtype whose id is a_int_idRegistroSeleccionado, read
            ' before that field takes the saved object's id below. For an update, this is the
            ' edited record. The user argument is -1 in both constructors.
            Dim m_doc_tipoDocumento As samm_datos.doc_tipoDocumento = New samm_datos.doc_tipoDocumento(New samm_datos.doc_subtipoDocumento(a_int_idRegistroSeleccionado, -1).a_int_id_tipoDocumento, -1)

            ' For type 9 only, the ejecDevolucion choice is also pushed to the rental document
            ' data through doc_documento_alquiler.
            If m_doc_tipoDocumento.a_int_id = 9 Then
                samm_datos.doc_documento_alquiler.f_str_actualizarEjecutaDevolucion(a_int_idRegistroSeleccionado, rbl_ejecDevolucion.SelectedValue)
            End If

            ' Si es un insert se cargan los datos
            a_int_idRegistroSeleccionado = m_doc_subtipoDocumento.a_int_id

            ' "nx" is the suffix of the opener's lookup function. It is accepted only if every
            ' character passes f_bln_sufijoFuncionValido, because it is written into script. For
            ' example, nx "tipo1" with new id 42 produces
            ' "window.opener.capturarNuevoID('42','s_busquedaAvanzada_tipo1()');window.close()".
            If Request.QueryString("nx") <> "" AndAlso f_bln_sufijoFuncionValido(Request.QueryString("nx")) Then
                Dim m_maMaster As samm_web.MasterPage = Me.Page.Master

                m_maMaster.s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Request.QueryString("nx") & "()');window.close()", False)
            Else
                ' Without a valid suffix the popup simply closes, and the opener is not told the
                ' new id.
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Se retorna al estado anterior
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' The filter starts from "1=1" so every condition can be appended with " and ". Text fields
    ''' use like '%…%' with single quotes doubled. For example, name ab'c, lower bound 10, upper
    ''' bound 20, no type and no schedule choice give "1=1 and [subtipoDocumento] like '%ab''c%' and
    ''' [consecutivo] &gt;= 10 and [consecutivo] &lt;= 20".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtros As String = "1=1"
        Dim int_consecutivo As Integer

        If txt_subtipoDocumento.Text <> "" Then
            str_filtros &= " and [subtipoDocumento] like '%" & Replace(txt_subtipoDocumento.Text, "'", "''") & "%'"
        End If

        If txt_subtipoDocumento_codigo.Text <> "" Then
            str_filtros &= " and [subtipoDocumento_codigo] like '%" & Replace(txt_subtipoDocumento_codigo.Text, "'", "''") & "%'"
        End If

        ' The lookup value is appended without quotes, so the condition compares numbers.
        If bus_tipoDocumento.ValorSeleccionado <> -1 Then
            str_filtros &= " and [id_tipoDocumento] =" & bus_tipoDocumento.ValorSeleccionado
        End If

        If txt_prefijo.Text <> "" Then
            str_filtros &= " and [prefijo] like '%" & Replace(txt_prefijo.Text, "'", "''") & "%'"
        End If

        ' txt_consecutivo acts as the lower bound and txt_consecutivo_bus as the upper bound.
        ' Either one is ignored when its text does not parse as an Integer.
        If txt_consecutivo.Text <> "" AndAlso Integer.TryParse(txt_consecutivo.Text, int_consecutivo) Then
            str_filtros &= " and [consecutivo] >= " & int_consecutivo
        End If

        If txt_consecutivo_bus.Text <> "" AndAlso Integer.TryParse(txt_consecutivo_bus.Text, int_consecutivo) Then
            str_filtros &= " and [consecutivo] <= " & int_consecutivo
        End If

        ' An empty SelectedValue means no option is chosen. Once an option is picked, it stays a
        ' condition, because clearing does not reset the list.
        If rbl_programar.SelectedValue <> "" Then
            str_filtros &= " and [programarPlaneadas] = " & rbl_programar.SelectedValue
        End If

        Return str_filtros
    End Function

#End Region

#Region "Metodos Privados"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Se establece el control de las llamadas para mostrar
    ''' el bocadillo de ayuda del campo en el momento que se activa
    ''' el CheckBox. Esto solo si tiene valor en el recurso
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub establecerToolTipAyuda()
        ' The help text from "res_campoAyuda" is placed inside a single-quoted JavaScript string
        ' without escaping, so these resource texts must not contain single quotes. Text boxes
        ' hide the bubble on blur or on a key press.
        txt_subtipoDocumento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento") & "')"
        txt_subtipoDocumento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento") & "')"
        txt_subtipoDocumento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoDocumento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoDocumento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento_codigo") & "')"
        txt_subtipoDocumento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_subtipodocumento_codigo") & "')"
        txt_subtipoDocumento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_subtipoDocumento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The lookup control takes its help text through its textoBocadillo property instead of
        ' script attributes.
        bus_tipoDocumento.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_id_tipodocumento")
        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_prefijo") & "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_prefijo") & "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_consecutivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_consecutivo") & "')"
        txt_consecutivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_consecutivo") & "')"
        txt_consecutivo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_consecutivo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_programar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_programarplaneadas") & "')"
        rbl_programar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_programarplaneadas") & "')"
        rbl_programar.Attributes("onmouseover") = "document.onmousedown = null;" 'Se establece que cuando esta anclado el cursor a rbl_programar que no se quite el bocadillo
        rbl_programar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;" 'para que renueve y no se repita la visualizacion
        rbl_cerrarSol.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cerrarSol") & "')"
        rbl_cerrarSol.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cerrarSol") & "')"
        rbl_cerrarSol.Attributes("onmouseover") = "document.onmousedown = null;" 'Se establece que cuando esta anclado el cursor a rbl_cerrarSol que no se quite el bocadillo
        rbl_cerrarSol.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;" 'para que renueve y no se repita la visualizacion

        ' The urgency, solicitor, cost centre and incoterm lists follow the same pattern as
        ' rbl_programar: they show on click or focus and keep the bubble open while the pointer is
        ' over the list.
        rbl_carg_urgente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_valUrgente") & "')"
        rbl_carg_urgente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_valUrgente") & "')"
        rbl_carg_urgente.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_carg_urgente.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_carg_solicitante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cargarSolicitante") & "')"
        rbl_carg_solicitante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_cargarSolicitante") & "')"
        rbl_carg_solicitante.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_carg_solicitante.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_centroCosto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_vercentroCosto") & "')"
        rbl_centroCosto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_vercentroCosto") & "')"
        rbl_centroCosto.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_centroCosto.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_incoterm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_verIncoterm") & "')"
        rbl_incoterm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_subtipodocumento_verIncoterm") & "')"
        rbl_incoterm.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_incoterm.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Only the onclick and onfocus handlers of the four text boxes and rbl_programar are emptied,
    ''' along with the lookup's text. The onblur and onkeypress handlers, and every handler on the
    ''' other radio lists, stay as establecerToolTipAyuda set them.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_subtipoDocumento.Attributes("onclick") = ""
        txt_subtipoDocumento.Attributes("onfocus") = ""
        txt_subtipoDocumento_codigo.Attributes("onclick") = ""
        txt_subtipoDocumento_codigo.Attributes("onfocus") = ""
        bus_tipoDocumento.textoBocadillo = ""
        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""
        txt_consecutivo.Attributes("onclick") = ""
        txt_consecutivo.Attributes("onfocus") = ""
        rbl_programar.Attributes("onclick") = ""
        rbl_programar.Attributes("onfocus") = ""
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Muestra los controles necesarios para la búsqueda
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub s_mostrarControlesBusqueda()
        ' The "from" and "to" captions pair txt_consecutivo with txt_consecutivo_bus, which
        ' matches the lower and upper bounds in f_str_obtenerFiltro.
        lbl_consecutivo_busDesde.Text = Resources.res_controles.desde
        lbl_consecutivo_busA.Text = Resources.res_controles.a
        lbl_consecutivo_busDesde.Visible = True
        lbl_consecutivo_busA.Visible = True
        txt_consecutivo_bus.Visible = True
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Oculta los controles necesarios para la búsqueda
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub s_ocultarControlesBusqueda()
        lbl_consecutivo_busDesde.Visible = False
        lbl_consecutivo_busA.Visible = False
        txt_consecutivo_bus.Visible = False
        ' Leaving search state shows the solicitor option again for lookup filters "id=1", "id=3"
        ' and "id=7", which matches the rule applied during setup.
        If CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=7" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=3" Or CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_filtros = "id=1" Then
            lbl_carg_solicitante.Visible = True
            rbl_carg_solicitante.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Each character must be a letter, a digit, "_" or "$". For example, "abc_1" passes and
    ''' "a-b);" fails. An empty string passes, because the loop never runs.
    ''' </summary>
    Private Shared Function f_bln_sufijoFuncionValido(ByVal p_str_sufijo As String) As Boolean
        For Each c As Char In p_str_sufijo
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub s_controlesEdicion()

        ' In edit state the lookup joins validation group "form" and must have a value.
        CType(bus_tipoDocumento, samm_controles.busquedaAvanzada).a_str_grupoValidacion = "form"
        bus_tipoDocumento.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Search and blocked states drop the required flag, so an empty lookup does not stop
    ''' validation.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_tipoDocumento.a_bln_obligatorio = False
        bus_tipoDocumento.a_bln_obligatorio = False
    End Sub

#End Region

End Class
