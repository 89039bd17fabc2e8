Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
''' <summary>
''' Mobile page that turns a work order (query "ot") into a new document of the type given in query
''' "t". The user picks a subtype. Then a requisition or entry/exit document is inserted, a
''' state-change email is sent, items are copied from the work order, and the user is redirected to
''' the new document's items.
''' </summary>
Public Class mob_app_doc_confirm
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Id of the document created in this request. It stays 0 unless an insert returned an empty
    ''' message, and both item replication and the redirect are gated on it being non-zero.
    ''' </summary>
    Private m_int_idDocumento As Integer = 0
    ''' <summary>
    ''' Target document type; it selects the branch in s_crearDoc and filters the subtypes offered
    ''' in the dropdown.
    ''' </summary>
    Private m_int_idTipoNuevoDocumento As Integer = 0

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Read on every request, postbacks included, because page fields are not kept between
        ' requests and the click handlers need this value.
        m_int_idTipoNuevoDocumento = Me.Request.QueryString("t")

        ' Binding only on the first load keeps a rebind from resetting the dropdown before
        ' btn_aceptar_Click reads SelectedValue.
        If Not (IsPostBack) Then
            s_inicializarControles()
            s_cargarSubtipos()
        End If
    End Sub

    Private Sub s_inicializarControles()
        ' Texts come from the "res_etiquetas_mobile" resource file, so the page shows the
        ' configured wording rather than fixed strings.
        lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "confirmaCrearRQ")
        lbl_subtipo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_subtipodocumento_subtipodocumento")
        btn_aceptar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "btn_aceptar")
        btn_cancelar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "btn_cancelar")
    End Sub

    Private Sub s_cargarSubtipos()
        Dim v_doc As capadatos.samm_datos.doc_documento
        With drp_subtipo
            ' The work order is loaded with user -1; its current subtype and state are the
            ' starting point for the flow lookup below.
            v_doc = New capadatos.samm_datos.doc_documento(Request.QueryString("ot"), -1)
            ' The rows are the subtypes that the document flow allows moving to from the work
            ' order's subtype and state into the target type. The result must expose
            ' "subtipodocumento" and "id" columns for the bindings below.
            .DataSource = samm_logica.Documento.f_dtt_estadosDestinoEnFlujoDocumento(v_doc.a_int_id_subtipoDocumento, v_doc.a_int_id_estadoTipoDocumento, m_int_idTipoNuevoDocumento, samm_web.web.f_str_empresaActual("doc_flujoDocumento"))
            .DataTextField = "subtipodocumento"
            .DataValueField = "id"
            .DataBind()
        End With
    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As EventArgs) Handles btn_aceptar.Click
        ' Cleared first so the check before redirecting only sees messages produced in this
        ' request.
        lbl_mensaje_.Text = ""
        ' SelectedValue is a string converted implicitly to Integer, so an empty dropdown gives ""
        ' and the conversion throws.
        s_crearDoc(drp_subtipo.SelectedValue)


        ' Item replication needs an existing document, so it is skipped when no insert succeeded.
        If m_int_idDocumento <> 0 Then
            s_crearItems()
        End If

        ' Redirect only when no step left a message. For example, if the insert works but the
        ' email returns an error, the document exists and items are copied, yet the user stays on
        ' this page and sees the error.
        If lbl_mensaje_.Text = "" AndAlso m_int_idDocumento <> 0 Then
            Me.Response.Redirect("../inv/item.aspx?doc=" & m_int_idDocumento)
        End If


    End Sub

    Protected Sub btn_cancelar_Click(sender As Object, e As EventArgs) Handles btn_cancelar.Click
        ' Cancelling creates nothing and returns to the work order page with the same "ot" id.
        Me.Response.Redirect("../srv/OT.aspx?id=" & Request.QueryString("ot"))
    End Sub

    Protected Sub s_crearDoc(p_int_idSubtipo As Integer)
        ' Only ENTRADA_SALIDA and REQUISICION create anything. Every other listed type, or an
        ' unlisted value, leaves m_int_idDocumento at 0 and the message empty, so the click does
        ' nothing visible.
        Select Case m_int_idTipoNuevoDocumento
            Case samm_logica.enu_tipoDocumento.SOLICITUD
            Case samm_logica.enu_tipoDocumento.ENTRADA_SALIDA
                s_crearEntrada(p_int_idSubtipo)
            Case samm_logica.enu_tipoDocumento.CUENTA_COBRAR
            Case samm_logica.enu_tipoDocumento.PROVEEDORES
            Case samm_logica.enu_tipoDocumento.COMPRA
            Case samm_logica.enu_tipoDocumento.REQUISICION
                s_crearRequisicion(p_int_idSubtipo)
            Case samm_logica.enu_tipoDocumento.PRODUCCION
            Case samm_logica.enu_tipoDocumento.FACTURACION
            Case samm_logica.enu_tipoDocumento.MANTENIMIENTO
        End Select
    End Sub

    Private Sub s_crearItems()
        ' The new document is reloaded with the current user and handed over with company-specific
        ' table names. The returned message is appended after any message from the creation step.
        Dim msg As String = samm_logica.Documento.f_str_cambiarEstadoDocumentoyReplicarItems(New capadatos.samm_datos.doc_documento(m_int_idDocumento, samm_web.web.f_int_usuarioActual), samm_web.web.f_str_empresaActual("doc_itemDocumento"), samm_web.web.f_str_empresaActual("doc_flujoDocumento"), samm_web.web.f_str_empresaActual("gen_config"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
        lbl_mensaje_.Text &= msg
    End Sub

    Private Sub s_crearEntrada(p_int_idSubtipo As Integer)
        ' The source work order supplies dates, client, branch, contact and subject for the new
        ' document.
        Dim doc_solicitud As New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), samm_web.web.f_int_usuarioActual)
        ' Id 0 builds an empty entry/exit document that f_strInsertar will store as new.
        Dim doc_entrada As New capadatos.samm_datos.doc_documento_entrada(0, samm_web.web.f_int_usuarioActual)
        Dim equipo As New capadatos.samm_datos.equ_equipo(doc_solicitud.a_int_id_equipo, -1)
        Dim cliente As New capadatos.samm_datos.ter_tercero(doc_solicitud.a_int_id_tercero_cliente, -1)
        Dim sucursal As New capadatos.samm_datos.ter_sucursal(doc_solicitud.a_int_id_sucursal, -1)
        Dim msg As String = ""
        Dim dt As DataTable

        doc_entrada.a_int_id_subtipoDocumento = p_int_idSubtipo
        doc_entrada.a_str_prefijo = New capadatos.samm_datos.doc_subtipoDocumento(p_int_idSubtipo, -1).a_str_prefijo
        ' The initial state is looked up per subtype, so documents of different subtypes can start
        ' in different states.
        doc_entrada.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(doc_entrada.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_estadotipodocumento"))
        doc_entrada.a_dat_fecha_fh = Now
        doc_entrada.a_dat_fechaSugerida_fh = doc_solicitud.a_dat_fechaSugerida_fh
        doc_entrada.a_dat_fechaLimite_fh = doc_solicitud.a_dat_fechaLimite_fh
        ' Links the new document back to the work order it came from.
        doc_entrada.a_int_id_documento = doc_solicitud.a_int_id
        ' Priorities are per document type, so the work order's priority code is matched against
        ' ENTRADA_SALIDA priorities. Single quotes are doubled because the code is embedded in a
        ' filter string.
        dt = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & Replace(New capadatos.samm_datos.doc_prioridadDocumento(doc_solicitud.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo, "'", "''") & "' and id_tipoDocumento=" & samm_logica.enu_tipoDocumento.ENTRADA_SALIDA, "", "id", samm_web.web.f_str_empresaActual("doc_prioridadDocumento"))
        ' If no priority with that code exists for this type, the priority field is left as the
        ' constructor set it.
        If dt.Rows.Count > 0 Then
            doc_entrada.a_int_id_prioridadDocumento = dt.Rows(0)("id")
        End If

        doc_entrada.a_int_id_sucursal = doc_solicitud.a_int_id_sucursal
        doc_entrada.a_int_id_tercero_cliente = doc_solicitud.a_int_id_tercero_cliente
        ' The description joins the equipment, client and branch names with spaces, e.g. "Pump
        ' ACME North".
        doc_entrada.a_str_documento = equipo.a_str_equipo & " " & cliente.a_str_tercero & " " & sucursal.a_str_sucursal
        doc_entrada.a_str_documento_entrada = doc_entrada.a_str_documento
        doc_entrada.a_int_id_moneda = 1
        doc_entrada.a_str_direccionEntrega = doc_solicitud.a_str_direccionUbicacion
        doc_entrada.a_str_solicitante = doc_solicitud.a_str_contacto
        doc_entrada.a_str_telefonoEntrega = doc_solicitud.a_str_telefono
        doc_entrada.a_str_asunto = doc_solicitud.a_str_motivoServicio


        ' An empty return means the insert worked and doc_entrada.a_int_id now holds the new id.
        msg = doc_entrada.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

        If msg = "" Then
            ' The email result replaces msg, so a failed notification becomes the message shown
            ' even though the insert succeeded.
            msg = f_str_enviarcorreoCambioEstado(doc_entrada.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
            ' The document is reloaded from storage, and the stored id is what the item copy and
            ' redirect use.
            doc_entrada = New capadatos.samm_datos.doc_documento_entrada(doc_entrada.a_int_id, -1)
            m_int_idDocumento = doc_entrada.a_int_id
        End If
        ' Assignment rather than append: this message is the first one for the request, and
        ' s_crearItems appends to it.
        lbl_mensaje_.Text = msg

    End Sub

    ''' <summary>
    ''' Same steps as s_crearEntrada, except that priorities are matched against REQUISICION and
    ''' a_str_documento_requisicion is filled.
    ''' </summary>
    Private Sub s_crearRequisicion(p_int_idSubtipo As Integer)
        Dim doc_solicitud As New capadatos.samm_datos.doc_documento_ot(Request.QueryString("ot"), samm_web.web.f_int_usuarioActual)
        Dim doc_requisicion As New capadatos.samm_datos.doc_documento_requisicion(0, samm_web.web.f_int_usuarioActual)
        Dim equipo As New capadatos.samm_datos.equ_equipo(doc_solicitud.a_int_id_equipo, -1)
        Dim cliente As New capadatos.samm_datos.ter_tercero(doc_solicitud.a_int_id_tercero_cliente, -1)
        Dim sucursal As New capadatos.samm_datos.ter_sucursal(doc_solicitud.a_int_id_sucursal, -1)
        Dim msg As String = ""
        Dim dt As DataTable

        doc_requisicion.a_int_id_subtipoDocumento = p_int_idSubtipo
        doc_requisicion.a_str_prefijo = New capadatos.samm_datos.doc_subtipoDocumento(p_int_idSubtipo, -1).a_str_prefijo
        doc_requisicion.a_int_id_estadoTipoDocumento = samm_logica.Documento.f_int_estadoInicial(doc_requisicion.a_int_id_subtipoDocumento, samm_web.web.f_str_empresaActual("doc_estadotipodocumento"))
        doc_requisicion.a_dat_fecha_fh = Now
        doc_requisicion.a_dat_fechaSugerida_fh = doc_solicitud.a_dat_fechaSugerida_fh
        doc_requisicion.a_dat_fechaLimite_fh = doc_solicitud.a_dat_fechaLimite_fh
        doc_requisicion.a_int_id_documento = doc_solicitud.a_int_id
        ' Same priority matching as in s_crearEntrada, here restricted to the requisition type.
        dt = capadatos.samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & Replace(New capadatos.samm_datos.doc_prioridadDocumento(doc_solicitud.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo, "'", "''") & "' and id_tipoDocumento=" & samm_logica.enu_tipoDocumento.REQUISICION, "", "id", samm_web.web.f_str_empresaActual("doc_prioridadDocumento"))
        If dt.Rows.Count > 0 Then
            doc_requisicion.a_int_id_prioridadDocumento = dt.Rows(0)("id")
        End If

        doc_requisicion.a_int_id_sucursal = doc_solicitud.a_int_id_sucursal
        doc_requisicion.a_int_id_tercero_cliente = doc_solicitud.a_int_id_tercero_cliente
        doc_requisicion.a_str_documento = equipo.a_str_equipo & " " & cliente.a_str_tercero & " " & sucursal.a_str_sucursal
        doc_requisicion.a_str_documento_requisicion = doc_requisicion.a_str_documento
        doc_requisicion.a_int_id_moneda = 1
        doc_requisicion.a_str_direccionEntrega = doc_solicitud.a_str_direccionUbicacion
        doc_requisicion.a_str_solicitante = doc_solicitud.a_str_contacto
        doc_requisicion.a_str_telefonoEntrega = doc_solicitud.a_str_telefono
        doc_requisicion.a_str_asunto = doc_solicitud.a_str_motivoServicio


        msg = doc_requisicion.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

        If msg = "" Then
            msg = f_str_enviarcorreoCambioEstado(doc_requisicion.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
            doc_requisicion = New capadatos.samm_datos.doc_documento_requisicion(doc_requisicion.a_int_id, -1)
            m_int_idDocumento = doc_requisicion.a_int_id
        End If
        lbl_mensaje_.Text = msg
    End Sub

    ''' <summary>
    ''' Sends the state-change notification for a stored document, built from the site address and
    ''' the company's "ort_programacion" table. It returns the mailer's response string, which
    ''' callers treat as an error message when not empty.
    ''' </summary>
    Function f_str_enviarcorreoCambioEstado(p_int_doc As Integer, p_int_usuario As Integer, p_str_eid As String) As String
        Dim v_str_respuesta As String = ""

        Dim msg As New samm_logica.samm_notificacion.Correo(samm_logica.Aplicacion.f_str_sitioWeb, samm_web.web.f_str_empresaActual("ort_programacion"))
        ' The document is loaded so its uid can be passed to the mailer along with the document
        ' itself.
        Dim v_doc As New capadatos.samm_datos.doc_documento(p_int_doc, p_int_usuario)

        v_str_respuesta = msg.f_str_enviarCorreoCambioEstado(v_doc, p_str_eid, v_doc.f_str_getUid(), p_int_usuario, Nothing, Nothing, Nothing, "")

        Return v_str_respuesta
    End Function
End Class
