Imports capadatos.samm_datos
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports samm_logica
Imports Resources


Partial Class mob_app_nuevaCotizacion
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

#Region "propiedades"

    ''' <summary>
    ''' Held in ViewState so the chosen client survives postbacks. Page_Load, the grid selection,
    ''' s_enlazarCot, s_cargarSucursal, validation and save all share it. Before any client is
    ''' chosen the stored value is Nothing, which reads as 0, so f_bol_validarControles rejects the
    ''' form.
    ''' </summary>
    Private Property m_int_idCliente() As Integer
        Get
            Return ViewState("m_int_idCliente")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idCliente") = value
        End Set
    End Property

#End Region

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Everything here runs only on the first request. The subtype and priority lists must be
        ' bound before s_enlazarCot sets SelectedValue on them. Query key "id" edits a stored
        ' quote, "ter" preselects a client, and "src" starts a new quote from an existing one.
        If Not IsPostBack Then
            s_inicializarControles()
            s_cargarSubtipos()
            '
            'Se carga las prioridades existentes
            s_cargarPrioridad()
            s_cargarTextos()
            '
            Dim obj_seg As Seguridad = New Seguridad()
            ' Permissions for the current role must be loaded before either f_bln_tienePermiso
            ' call, so the button's visibility follows the edit or create right.
            obj_seg.s_setPermisos(f_str_rolActual())
            '
            '
            'cotización existente
            If Me.Request.QueryString("id") <> "" Then
                '
                btnCrear.Visible = obj_seg.f_bln_tienePermiso("doc_documento_cotizacion", "editar")
                '
                s_enlazarCot(Me.Request.QueryString("id"))
            Else
                ' The validation summary header is set only when creating a quote.
                vsm_sol.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
                btnCrear.Enabled = True
                ' The client link stays hidden on a new quote until a search is made in
                ' btn_buscar_Click.
                hyp_cliente.Visible = False
                '
                btnCrear.Visible = obj_seg.f_bln_tienePermiso("doc_documento_cotizacion", "crear")
            End If

            'además, si existe el cliente, lo selecciona
            If Me.Request.QueryString("ter") <> "" Then
                ' The "ter" value is converted to Integer as it is stored. The grid is then filled
                ' by searching on that client's name, and its branches are loaded from the stored
                ' id.
                m_int_idCliente = Me.Request.QueryString("ter")
                s_cargarCliente(New ter_tercero(m_int_idCliente, 1).a_str_tercero)
                s_seleccionarCliente()
            End If
            'Se precarga los datos de la nueva cotización en relación con una existente
            If Me.Request.QueryString("src") <> "" Then
                ' The source quote's fields are copied without setting its links. Because "src" is
                ' present, s_enlazarCot skips the state check, so the create button keeps its
                ' enabled state.
                s_precargarFormulario(CInt(Me.Request.QueryString("src")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Captions for the first four labels come from the mobile resource file with ":" appended. The
    ''' detail link is wrapped in square brackets.
    ''' </summary>
    Public Sub s_inicializarControles()
        '
        'labels
        '
        lbl_cliente.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        lbl_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_sucursal_sucursal") & ":"
        lbl_subtipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_subtipodocumento_subtipodocumento") & ":"
        lbl_prioridad.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_prioridaddocumento") & ":"
        lbl_asunto.Text = res_metadata.doc_documento_cotizacion_documento_cotizacion
        lbl_contacto.Text = res_metadata.ter_contacto_contacto
        lbl_email.Text = res_metadata.doc_documento_cotizacion_email
        lbl_encabezado.Text = res_metadata.doc_documento_cotizacion_encabezado
        lbl_notas.Text = res_metadata.doc_documento_cotizacion_notas
        '
        'hiperlinks
        '
        hpl_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        hyp_nuevaCOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_nuevaCOT")
        hyp_imprimir.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_imprimir")
        hyp_detalle.Text = "[" & f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_detalle") & "]"
        hyp_Estado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_estado")
    End Sub

    ''' <summary>
    ''' Fills the header suggestion list. It first finds the functionality row whose nombreControl
    ''' is the table name and takes the id of the first match. If none is found, the id stays 0 and
    ''' the suggested texts are searched under functionality 0.
    ''' </summary>
    Public Sub s_cargarTextos()
        'levanto el id de la funcionalidad en gui_funcionalidades
        Dim nombreTabla As String = "doc_documento_cotizacion"
        Dim dtt_textosSugeridos2 As DataTable
        Dim id_gui_funcionalidad As Integer = 0
        Dim dtt_funcionalidades0 As DataTable = gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & nombreTabla & "'", "", "", "")
        If dtt_funcionalidades0.Rows.Count > 0 Then
            id_gui_funcionalidad = dtt_funcionalidades0.Rows(0)("id")
        End If

        dtt_textosSugeridos2 = gui_textoDefecto.f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo='txt_encabezado' and gui_campotexto_id_funcionalidad=" & id_gui_funcionalidad, _
                                                                       "", "id,textodefecto", f_str_empresaActual("gui_textoDefecto"))
        drp_encabezado.DataSource = dtt_textosSugeridos2
        drp_encabezado.DataTextField = "textodefecto"
        drp_encabezado.DataValueField = "id"
        drp_encabezado.DataBind()

        ' The placeholder is added after DataBind, so it becomes the last item, with value "0",
        ' and it starts selected.
        drp_encabezado.Items.Add(New ListItem("-seleccione-", "0"))
        drp_encabezado.SelectedValue = "0"
    End Sub


    ''' <summary>
    ''' Fills the client grid. If the current user has no contact rows, every client is listed.
    ''' Otherwise only clients with an active contact tied to this user are listed. A non-empty
    ''' filter adds a name "like" match, with single quotes doubled.
    ''' </summary>
    Public Sub s_cargarCliente(ByVal p_str_filtro As String)
        Dim dtt_contactosUsuarioActual As DataTable = f_dtt_contactosXUsuario(f_int_usuarioActual(), f_str_empresaActual("ter_contacto"))

        Dim str_idDocumento As String = ""

        If Me.Request.QueryString("id") <> "" Then
            ' Each row gets the current document id as a constant column. For example, id=12 gives
            ' ",'12' as id_documento". A new quote gets an empty string.
            str_idDocumento = ",'" + Replace(Me.Request.QueryString("id"), "'", "''") + "' as id_documento"
        Else
            str_idDocumento = ",'' as id_documento"
        End If

        ' f_dtt_contactosXUsuario is used only for its row count, which picks between the full and
        ' the restricted client query.
        If dtt_contactosUsuarioActual.Rows.Count = 0 Then
            With grv_cliente
                If p_str_filtro = "" Then
                    .DataSource = ter_tercero.f_dttter_terceros("esCliente=1", "tercero", "id,tercero" & str_idDocumento, f_str_empresaActual("ter_tercero"))
                Else
                    .DataSource = ter_tercero.f_dttter_terceros("esCliente=1 and tercero like '%" & Replace(p_str_filtro, "'", "''") & "%'", "tercero", "id,tercero" & str_idDocumento, f_str_empresaActual("ter_tercero"))
                End If

                .DataBind()
            End With
        Else
            With grv_cliente
                If p_str_filtro = "" Then
                    .DataSource = ter_tercero.f_dttter_terceros("esCliente=1 and id in (select id_tercero from ter_contacto where ter_contacto.active=1 and id_usuario=" & f_int_usuarioActual() & ")", "tercero", "id,tercero" & str_idDocumento, f_str_empresaActual("ter_tercero"))
                Else
                    .DataSource = ter_tercero.f_dttter_terceros("esCliente=1 and id in (select id_tercero from ter_contacto where ter_contacto.active=1 and id_usuario=" & f_int_usuarioActual() & ") and tercero like '%" & Replace(p_str_filtro, "'", "''") & "%'", "tercero", "id,tercero" & str_idDocumento, f_str_empresaActual("ter_tercero"))
                End If
                .DataBind()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Selecting a client only reloads its branches. m_int_idCliente must already be set, because
    ''' s_cargarSucursal reads it.
    ''' </summary>
    Public Sub s_seleccionarCliente()
        '
        s_cargarSucursal()
    End Sub

    Public Sub s_cargarSucursal()
        With drpSucursal
            ' Lists only the branches of m_int_idCliente. With no client chosen, the filter
            ' becomes id_tercero=0.
            .DataSource = ter_sucursal.f_dttter_sucursales("id_tercero=" & m_int_idCliente, "sucursal", "id,sucursal", f_str_empresaActual("ter_sucursal"))
            '
            .DataValueField = "id"
            .DataTextField = "sucursal"
            .DataBind()
        End With
    End Sub


    ''' <summary>
    ''' Binds the priorities for document type 4, then picks the row whose code is ALTA as the
    ''' default. If no such row exists, the list keeps its first item.
    ''' </summary>
    Public Sub s_cargarPrioridad()
        With drpPrioridad
            .DataSource = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipodocumento=" & 4, "", "id,prioridadDocumento,prioridadDocumento_codigo", _
                                                                              f_str_empresaActual("doc_prioridadDocumento"))


            .DataValueField = "id"
            .DataTextField = "prioridadDocumento"
            .DataBind()
            '
            'se carga ALTA que es la predeterminada
            '
            Dim vie_vista As DataView
            ' The DataView wraps the same table that was just bound, so the filter searches
            ' exactly the listed rows.
            vie_vista = New DataView(.DataSource)
            '
            vie_vista.RowFilter = "prioridadDocumento_codigo='ALTA'"
            If vie_vista.ToTable.Rows.Count > 0 Then
                Me.drpPrioridad.SelectedValue = vie_vista.ToTable.Rows(0)("id")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validates the form, loads the stored quote (or an empty one with id 0), and copies the form
    ''' into it. It then updates or inserts. After a successful insert it sends a state-change
    ''' notification and moves to the items page. Any exception text is shown in lbl_mensaje.
    ''' </summary>
    Protected Sub btnCrear_Click(sender As Object, e As EventArgs) Handles btnCrear.Click
        Try
            ' Built up front but used only after a successful insert.
            Dim obj_notificacion As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, f_str_empresaActual("ort_programacion"))

            If Not f_bol_validarControles() Then
                lbl_mensaje.Text = res_mensajes.formularioIncompleto
                Exit Sub
            Else
                lbl_mensaje.Text = ""
            End If

            Dim obj_doc_documento_cotizacion As doc_documento_cotizacion
            If Me.Request.QueryString("id") <> "" Then
                obj_doc_documento_cotizacion = New doc_documento_cotizacion(CInt(Me.Request.QueryString("id")), f_int_usuarioActual())
            Else
                obj_doc_documento_cotizacion = New doc_documento_cotizacion(0, f_int_usuarioActual())
            End If

            ' The email is taken from the selected branch when that branch loads with a nonzero
            ' id; otherwise it comes from the client.
            Dim obj_sucursal As New ter_sucursal(CInt(drpSucursal.SelectedValue), -1)
            Dim obj_cliente As New ter_tercero(m_int_idCliente, -1)
            Dim resultado As String = ""

            With obj_doc_documento_cotizacion
                .a_int_id_sucursal = CInt(drpSucursal.SelectedValue)
                .a_dat_fecha_fh = Now
                ' The deadline is derived from the chosen priority and the current time, with an
                ' equipment object built from id 0. The suggested date is set to the same value.
                .a_dat_fechaLimite_fh = Documento.f_dat_fechaLimite(CInt(drpPrioridad.SelectedValue), Now, New equ_equipo(0, 0))
                .a_dat_fechaSugerida_fh = .a_dat_fechaLimite_fh
                .a_str_documento_cotizacion = txt_asunto.Text
                '
                'el correo se lee del tercero
                '
                If obj_sucursal.a_int_id <> 0 Then
                    .a_str_email = obj_sucursal.a_str_Email
                Else
                    .a_str_email = obj_cliente.a_str_email
                End If
                '
                'Condicion para saber que una cotización se crea nueva o es el resultado de una anterior
                If Me.Request.QueryString("src") <> "" Then
                    .a_int_version = Documento.f_int_versionCotizacion(New doc_documento(CInt(Me.Request.QueryString("src")), -1), f_str_empresaActual("doc_documento"))
                    .a_int_id_documento = CInt(Me.Request.QueryString("src"))
                    Dim obj_doc_documento As New doc_documento(CInt(Me.Request.QueryString("src")), -1)
                    .a_int_documento_numero = obj_doc_documento.a_int_documento_numero
                ElseIf Me.Request.QueryString("id") = "" Then
                    .a_int_version = 1
                End If
                '
                .a_str_encabezado = txt_encabezado.Text
                .a_int_id_usuario_asesor = f_int_usuarioActual()
                .a_str_notas = txt_notas.Text


                .a_str_contacto = txt_contacto.Text
                .a_int_id_subtipoDocumento = CInt(drpSubtipo.SelectedValue)
                .a_int_id_tercero_cliente = m_int_idCliente
                .a_int_id_prioridadDocumento = CInt(drpPrioridad.SelectedValue)
                .a_str_prefijo = New doc_subtipoDocumento(CInt(drpSubtipo.SelectedValue), -1).a_str_prefijo

                ' An id above 0 means a stored quote was loaded, so it is updated. An empty result
                ' string means success.
                If .a_int_id > 0 Then
                    resultado = obj_doc_documento_cotizacion.f_strActualizar(Nothing)
                Else
                    ' The initial workflow state is set only on insert and is derived from the
                    ' chosen subtype. Updates keep the current state.
                    .a_int_id_estadoTipoDocumento = Documento.f_int_estadoInicial(CInt(obj_doc_documento_cotizacion.a_int_id_subtipoDocumento), f_str_empresaActual("doc_estadotipodocumento"))
                    resultado = obj_doc_documento_cotizacion.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documento.cotizacion"), Nothing)

                    If resultado = "" Then
                        ' The notification's return text is placed in lbl_mensaje. Only when it is
                        ' empty does the browser go to the items page. Otherwise the message stays
                        ' and the code continues below.
                        lbl_mensaje.Text = obj_notificacion.f_str_enviarCorreoCambioEstado(New doc_documento(obj_doc_documento_cotizacion.a_int_id, f_int_usuarioActual()), f_str_empresaActual(), obj_doc_documento_cotizacion.f_str_getUid(), f_int_usuarioActual(), Nothing, Nothing, Nothing, "")
                        If lbl_mensaje.Text = "" Then
                            Response.Redirect("itemCot.aspx?doc=" & obj_doc_documento_cotizacion.a_int_id)
                        End If
                    End If

                End If

                ' On success the links are shown and the button is disabled so the same quote is
                ' not saved twice. On failure the error text is shown instead.
                If resultado = "" Then
                    s_linksCotizacion(obj_doc_documento_cotizacion)
                    btnCrear.Enabled = False
                Else
                    lbl_mensaje.Text = resultado
                End If
            End With
        Catch ex As Exception
            lbl_mensaje.Text = ex.Message
        End Try
    End Sub

    Private Overloads Sub s_linksCotizacion(ByVal t_obj_doc_documento_cotizacion As doc_documento_cotizacion)
        ' The quote is reloaded by id so that values set on save, such as number, prefix and
        ' state, appear in the links. For example, prefix P, number 15 and version 2 give "P - 15
        ' v. 2".
        t_obj_doc_documento_cotizacion = New doc_documento_cotizacion(t_obj_doc_documento_cotizacion.a_int_id, -1)
        '
        lbl_nuevaCOT.Text = t_obj_doc_documento_cotizacion.a_str_prefijo & " - " & t_obj_doc_documento_cotizacion.a_int_documento_numero & " v. " & t_obj_doc_documento_cotizacion.a_int_version
        lbl_estado.Text = New doc_estadoTipoDocumento(t_obj_doc_documento_cotizacion.a_int_id_estadoTipoDocumento, 1).a_str_estadoTipoDocumento
        hyp_imprimir.Visible = True
        hyp_imprimir.NavigateUrl = "../../forms/rep/exportarReporte.aspx?r=4&acep=1&t=doc_documento_cotizacion&key=rfi&id=" & t_obj_doc_documento_cotizacion.a_int_id & "&exportPDF=1"
        hyp_Estado.NavigateUrl = "../app/cambiarEstado.aspx?doc=" & t_obj_doc_documento_cotizacion.a_int_id
        hyp_Estado.Visible = True
        hyp_nuevaCOT.NavigateUrl = "nuevaCotizacion.aspx?src=" & t_obj_doc_documento_cotizacion.a_int_id
        hyp_nuevaCOT.Visible = True
        'se valida si existen documentos destino
        Dim dtt_estadosFinales As DataTable = Documento.f_dtt_estadosDestinoEnFlujoDocumento(t_obj_doc_documento_cotizacion.a_int_id_subtipoDocumento, t_obj_doc_documento_cotizacion.a_int_id_estadoTipoDocumento, 4, f_str_empresaActual("doc_documento"))
        ' The visibility set just above is replaced here. The new-version link shows only if the
        ' workflow has destination states from the quote's current state.
        hyp_nuevaCOT.Visible = dtt_estadosFinales.Rows.Count > 0
        hyp_detalle.NavigateUrl = "itemCot.aspx?doc=" & t_obj_doc_documento_cotizacion.a_int_id
        hyp_detalle.Visible = True
        ' Only the URL is set here; the link's visibility is handled in Page_Load and
        ' btn_buscar_Click.
        hyp_cliente.NavigateUrl = "cliente.aspx?cot=" & t_obj_doc_documento_cotizacion.a_int_id
    End Sub

    Protected Sub btn_buscar_Click(sender As Object, e As EventArgs) Handles btn_buscar.Click
        ' With empty search text nothing changes, and the grid keeps its previous rows.
        If txt_buscar.Text <> "" Then
            s_filtrarCliente(txt_buscar.Text)
            hyp_cliente.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Wired from the grid markup. The link's CommandArgument must hold a numeric client id, since
    ''' CInt throws otherwise. The id is stored before the branches are reloaded.
    ''' </summary>
    Protected Sub seleccionGrilla(sender As Object, e As EventArgs)
        Dim lin_objenviado As LinkButton = CType(sender, LinkButton)
        Dim int_idTercero As Integer = CInt(lin_objenviado.CommandArgument)

        m_int_idCliente = int_idTercero
        s_seleccionarCliente()
    End Sub

    Private Sub s_filtrarCliente(ByVal p_str_texto As String)
        s_cargarCliente(p_str_texto)
    End Sub

    ''' <summary>
    ''' Returns the id_tercero values of contact rows tied to the given user in the given company
    ''' key.
    ''' </summary>
    Private Function f_dtt_contactosXUsuario(ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As DataTable

        Dim dtt_contactosTerceros As DataTable
        Dim dtt_consulta As DataTable = ter_contacto.f_dttter_contactos("id_usuario=" & p_int_idUsuario, "", "id_tercero", p_str_eid)

        dtt_contactosTerceros = dtt_consulta

        Return dtt_contactosTerceros

    End Function

    ''' <summary>
    ''' Builds an exclusion filter from three configured subtype ids, skipping the pre-offer id when
    ''' it equals the transfer id. The direct-lease id is added unless it equals both of the others.
    ''' For example, 5, 6 and 5 still add "id&lt;&gt;5" a second time.
    ''' </summary>
    Private Sub s_cargarSubtipos()
        Dim prefTraspasoOferta As String = Aplicacion.f_str_parametroGeneral(enu_config.SUBTIPO_TIPO_DOCUMENTO_OFERTA_SUPERIOR.ToString(), "ots", f_str_empresaActual("gen_config"))
        Dim str_where_subtipos As String = "id<>" & prefTraspasoOferta
        Dim prefPreOferta As String = Aplicacion.f_str_parametroGeneral(enu_config.SUBTIPO_TIPO_DOCUMENTO_PREOFERTA.ToString(), "ots", f_str_empresaActual("gen_config"))
        If prefTraspasoOferta <> prefPreOferta Then
            str_where_subtipos = str_where_subtipos & " and id<>" & prefPreOferta

        End If
        Dim prefArrendaDirecto As String = Aplicacion.f_str_parametroGeneral(enu_config.SUBTIPO_TIPO_DOCUMENTO_ARRIENDO_DIRECTO.ToString(), "ots", f_str_empresaActual("gen_config"))
        If Not (prefTraspasoOferta = prefArrendaDirecto) Or Not (prefPreOferta = prefArrendaDirecto) Then
            str_where_subtipos = str_where_subtipos & " and id<>" & prefArrendaDirecto
        End If
        With drpSubtipo
            ' The list is further limited to the subtypes that Documento reports as valid for type
            ' 4.
            .DataSource = doc_subtipoDocumento.f_dttdoc_subtipoDocumentos(str_where_subtipos & " and id in(" & Documento.f_str_subtiposValidos(4) & ")", "subtipoDocumento", "id,subtipoDocumento", f_str_empresaActual("doc_subtipodocumento"))
            .DataValueField = "id"
            .DataTextField = "subtipoDocumento"
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Although named for the list, this handles btn_encabezado.Click. It copies the chosen default
    ''' text into the header box.
    ''' </summary>
    Protected Sub drp_encabezado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles btn_encabezado.Click
        txt_encabezado.Text = New gui_textoDefecto(CInt(drp_encabezado.SelectedValue), -1).a_str_Texto
    End Sub

#Region "modificar"

    ''' <summary>
    ''' Copies a stored quote into the form; ids of 0 or less do nothing. The grid is first filled
    ''' by searching on the client's name. Then the client id is set and its branches are loaded, in
    ''' that order.
    ''' </summary>
    Private Overloads Sub s_enlazarCot(ByVal p_int_idRegistro As Integer, Optional ByVal p_links As Boolean = True)
        If p_int_idRegistro > 0 Then
            Dim obj_doc_documento_cotizacion = New doc_documento_cotizacion(p_int_idRegistro, f_int_usuarioActual())


            With obj_doc_documento_cotizacion
                txt_asunto.Text = .a_str_documento_cotizacion
                txt_contacto.Text = .a_str_contacto
                txt_email.Text = .a_str_email
                txt_encabezado.Text = .a_str_encabezado
                txt_notas.Text = .a_str_notas
                'simula que se buscó el cliente
                s_cargarCliente(New ter_tercero(.a_int_id_tercero_cliente, 1).a_str_tercero)
                '
                'selecciona el cliente en la grilla
                m_int_idCliente = .a_int_id_tercero_cliente
                '
                'carga la sucursal etc
                s_seleccionarCliente()
                drpSubtipo.SelectedValue = .a_int_id_subtipoDocumento
                drpPrioridad.SelectedValue = .a_int_id_prioridadDocumento
                ' Links are set only when editing. Preloading from a source passes False.
                If p_links Then s_linksCotizacion(obj_doc_documento_cotizacion)

                'solo puede cambiar el estado una nuevo documento, de lo contrario deshabilita el botón crear
                If Me.Request.QueryString("src") = "" Then
                    Dim obj_est As New doc_estadoTipoDocumento(.a_int_id_estadoTipoDocumento, -1)
                    btnCrear.Enabled = btnCrear.Enabled And obj_est.a_bol_editaDocumento
                End If
            End With
        End If
    End Sub

#End Region

#Region "validaciones"

    ''' <summary>
    ''' Every check runs, and any single failure returns False. It needs a client id above 0, a
    ''' positive branch and subtype, and a non-empty header and subject.
    ''' </summary>
    Private Function f_bol_validarControles() As Boolean
        'validar si existe cliente
        Dim bol_resultado As Boolean = True

        If m_int_idCliente <= 0 Then bol_resultado = False


        'validar sucursal y subtipo
        If (drpSucursal.SelectedValue = "") OrElse (CInt(drpSucursal.SelectedValue) <= 0) Then bol_resultado = False
        ' OrElse keeps CInt from being called on an empty value.
        If (drpSubtipo.SelectedValue = "") OrElse (CInt(drpSubtipo.SelectedValue) <= 0) Then bol_resultado = False
        If (txt_encabezado.Text = "") Then
            bol_resultado = False
        End If
        If (txt_asunto.Text = "") Then
            bol_resultado = False
        End If


        Return bol_resultado

    End Function

#End Region

    ''' <summary>
    ''' Fills the form from the source quote without its links. Because "src" stays in the query,
    ''' saving creates a new version of that quote.
    ''' </summary>
    Private Sub s_precargarFormulario(ByVal p_int_id As Integer)
        s_enlazarCot(p_int_id, False)
    End Sub
End Class
