Imports capadatos
Imports capadatos.samm_datos
Imports System.IO

Partial Public Class servicios_reporte_Firma
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' The declared controls fall into two groups that the load routines switch together. The
    ''' password fields, imb_guardarCodigo, btn_limpiarfirma and the drawing pad register a
    ''' contact's own signature. txt_codigoUsuario, bti_guardar, bti_limpiar and the mail check
    ''' boxes sign an object.
    ''' </summary>
    Protected WithEvents lbl_contraseña As System.Web.UI.WebControls.Label
    Protected WithEvents txt_contraseña As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvContrasena As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_confirmarContraseña As System.Web.UI.WebControls.Label
    Protected WithEvents txt_confirmarContraseña As System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvContrasenaConfirmar As System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents imb_guardarCodigo As System.Web.UI.WebControls.Button
    Protected WithEvents btn_limpiarfirma As System.Web.UI.WebControls.Button
    Protected WithEvents vls_login As System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lblMensaje As System.Web.UI.WebControls.Label
    Protected WithEvents bti_guardar As System.Web.UI.WebControls.Button
    Protected WithEvents bti_limpiar As System.Web.UI.WebControls.Button
    Protected WithEvents lbl_mensajeConfiguracion As System.Web.UI.WebControls.Label
    Protected WithEvents chk_envioCorreo As System.Web.UI.WebControls.CheckBox
    ''' <summary>
    ''' Carries the drawn signature as a data URL posted back with the form; f_by_obtenerFirma reads
    ''' and decodes it.
    ''' </summary>
    Protected WithEvents hdd_image As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents txt_nombre As System.Web.UI.WebControls.TextBox
    Protected WithEvents firmaEscrita As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lbl_codigoUsuario As System.Web.UI.WebControls.Label
    Protected WithEvents txt_codigoUsuario As System.Web.UI.WebControls.TextBox
    Protected WithEvents probarCodigo As System.Web.UI.WebControls.Button
    Protected WithEvents chk_envioCorreo2 As System.Web.UI.WebControls.CheckBox
    Protected WithEvents firmaCodigo As System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lbl_errorCodigo As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Both collaborators are rebuilt in Page_Load on every request from the user and company kept
    ''' in view state, so they already exist when the click handlers run after Load.
    ''' </summary>
    Private t_obj_contacto As samcore.IContacto
    Private t_obj_objeto As samcore.IFirmas
    ''' <summary>
    ''' Raised only after an object signature succeeds, with a CommandEventArgs named "firma" whose
    ''' argument is the text after the "|" in the reply.
    ''' </summary>
    Public Event guardar As EventHandler

#Region "Propiedades"
    ''' <summary>
    ''' Target state for the signed document, kept in view state so it survives until the save
    ''' postback; CInt of a missing entry yields 0, which s_Guardar treats as no state change.
    ''' </summary>
    Private Property a_int_idEstadoACambiar() As Integer
        Get
            Return CInt(ViewState("a_int_idEstadoACambiar"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEstadoACambiar") = value
        End Set
    End Property

    ''' <summary>
    ''' Company code handed to every factory and data query; the host must set it before Load,
    ''' because Page_Load uses it at once.
    ''' </summary>
    Public Property a_str_empresaActual() As String
        Get
            Return CStr(ViewState("a_str_empresaActual"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_empresaActual") = value
        End Set
    End Property

    ''' <summary>
    ''' Held as text but converted with CInt in f_bol_validaReglaDeEstados, so it must contain a
    ''' numeric role id.
    ''' </summary>
    Public Property a_str_rolActual() As String
        Get
            Return CStr(ViewState("a_str_rolActual"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_rolActual") = value
        End Set
    End Property

    Public Property a_int_idUsuarioActual() As Integer
        Get
            Return CInt(ViewState("a_int_idUsuarioActual"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idUsuarioActual") = value
        End Set
    End Property

    ''' <summary>
    ''' Keys read by this control are "id" (object id), "t" (table name), "con" (contact id) and
    ''' "er" (message resource key). Page_Load reads it without a null check, so the host must
    ''' assign it first.
    ''' </summary>
    Public Property a_dic_keyParametros() As Dictionary(Of String, String)
        Get
            Return CType(ViewState("a_dic_keyParametros"), Dictionary(Of String, String))
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            ViewState("a_dic_keyParametros") = value
        End Set
    End Property
#End Region

    Protected Sub bti_guardar_Click(sender As Object, e As EventArgs) Handles bti_guardar.Click
        s_Guardar()
    End Sub

    ''' <summary>
    ''' Signs the object with the typed access code and no image. Replies have the form
    ''' "status|text": status equal to the exitoso member name reloads the page, and anything else
    ''' shows the text after the bar in lbl_errorCodigo.
    ''' </summary>
    Protected Sub bti_probarCodigo_Click(sender As Object, e As EventArgs) Handles probarCodigo.Click
        Dim p_str_mensaje As String = ""
        p_str_mensaje = t_obj_objeto.f_str_firmarObjeto(CInt(a_dic_keyParametros("id")), a_dic_keyParametros("t"), txt_codigoUsuario.Text, Nothing)
        If p_str_mensaje.Contains("|") Then
            If p_str_mensaje.Split("|"c)(0).Equals(samcore.respuesta.exitoso.ToString) Then
                ' After reloading the same URL, s_cargarfirmaObjeto finds the new signature row
                ' and hides the control.
                Response.Redirect(Request.RawUrl)
                Exit Sub
            End If
        End If

        lbl_errorCodigo.Text = p_str_mensaje.Split("|"c)(1)
        lbl_errorCodigo.Visible = lbl_errorCodigo.Text <> ""
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included, so the visibility of both groups is recomputed
    ''' before any click handler executes.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        t_obj_contacto = samcore.FabricaContacto.f_obj_obtenerContacto(a_int_idUsuarioActual, a_str_empresaActual)
        t_obj_objeto = samcore.FabricaFirmas.f_obj_obtenerFirma(a_str_empresaActual, a_int_idUsuarioActual)

        If Not IsPostBack Then
            ' Appending the application version to the query string gives firma.js a different URL
            ' for each version.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "firma", "../../js/Interfaz/firma.js?" & samm_logica.Aplicacion.f_str_version)

            ' "er" is set by imb_guardarCodigo's failure redirect and holds a res_mensajes key,
            ' resolved here to text.
            If a_dic_keyParametros.ContainsKey("er") Then lblMensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", a_dic_keyParametros("er"))
        End If


        ' The numeric check guards the CInt: "con=12" chooses contact mode, while a missing or
        ' non-numeric "con" falls back to object signing.
        If a_dic_keyParametros.ContainsKey("con") AndAlso samcore.Miscelanea.f_bol_esnumero(a_dic_keyParametros("con")) Then
            s_cargarfirma(CInt(a_dic_keyParametros("con")))
        Else
            s_cargarfirmaObjeto()
        End If

    End Sub

    ''' <summary>
    ''' Delegates to the host page's popup, so Page must be a samm_web.FormularioASPX or the CType
    ''' throws InvalidCastException.
    ''' </summary>
    Private Sub s_activarPopup(ByVal p_str_control As String, ByVal p_str_titulo As String, ByVal p_str_parametro As String)
        With CType(Page, samm_web.FormularioASPX).popup
            .a_bol_mostrarSAMM = False
            .a_str_parametro = p_str_parametro
            .a_str_titulo = p_str_titulo
            .a_str_control = p_str_control
            .a_bol_visible = True
        End With
    End Sub

    Public Function f_str_nombre() As String
        Return txt_nombre.Text
    End Function

    ''' <summary>
    ''' Moves the document given by "id" to a_int_idEstadoACambiar, for the three document tables
    ''' only; any other table leaves the state untouched. Both branches make the same call with the
    ''' same arguments.
    ''' </summary>
    Private Sub s_cambiarEstado()
        Dim p_str_mensaje As String = ""
        If a_dic_keyParametros("t") = "doc_documento_cotizacion" Then
            Dim p_obj_doc As New doc_documento(CInt(a_dic_keyParametros("id")), a_int_idUsuarioActual)
            p_str_mensaje = (New samm_logica.Documento).f_str_cambiarEstadoDocumento(p_obj_doc, a_int_idEstadoACambiar, a_str_empresaActual, samm_web.web.f_str_licencia, a_int_idUsuarioActual, a_str_empresaActual, a_str_empresaActual)
        ElseIf a_dic_keyParametros("t") = "doc_documento_requisicion" OrElse a_dic_keyParametros("t") = "doc_documento_ordenCompra" Then
            Dim p_obj_doc As New doc_documento(CInt(a_dic_keyParametros("id")), a_int_idUsuarioActual)
            p_str_mensaje = (New samm_logica.Documento).f_str_cambiarEstadoDocumento(p_obj_doc, a_int_idEstadoACambiar, a_str_empresaActual, samm_web.web.f_str_licencia, a_int_idUsuarioActual, a_str_empresaActual, a_str_empresaActual)
        End If
    End Sub

    ''' <summary>
    ''' Signs the object with the drawn image. When hdd_image is empty, nothing is sent and only the
    ''' error label is cleared.
    ''' </summary>
    Private Sub s_Guardar()
        Dim p_by_firma() As Byte = f_by_obtenerFirma()
        Dim p_str_mensaje As String = ""
        lbl_errorCodigo.Text = ""
        If p_by_firma IsNot Nothing Then

            p_str_mensaje = t_obj_objeto.f_str_firmarObjeto(CInt(a_dic_keyParametros("id")), a_dic_keyParametros("t"), "", p_by_firma)

            If p_str_mensaje.Contains("|") Then
                If p_str_mensaje.Split("|"c)(0).Equals(samcore.respuesta.exitoso.ToString) Then
                    ' The event fires before either follow-up, so the host sees the signature even
                    ' when the mail popup takes over.
                    RaiseEvent guardar(Me, New CommandEventArgs("firma", p_str_mensaje.Split("|"c)(1)))
                    If chk_envioCorreo.Checked = True Then
                        ' In this branch the state is not changed here; the popup receives the
                        ' target state id as its parameter instead.
                        s_activarPopup("ort/pop_correoReporte.ascx", samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "pop_correoReporte"), CStr(a_int_idEstadoACambiar))
                        Me.Visible = False
                    Else
                        If a_int_idEstadoACambiar > 0 Then
                            s_cambiarEstado()
                        End If
                        ' Without mail, the state change happens before the reload, so the
                        ' reloaded page shows the new state.
                        Response.Redirect(Request.RawUrl)
                    End If
                    Exit Sub
                End If
            End If

            lbl_errorCodigo.Text = p_str_mensaje.Split("|"c)(1)
            lbl_errorCodigo.Visible = lbl_errorCodigo.Text <> ""
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the target id appears in the "id" column of the states allowed for the
    ''' document, user, company and role. For example, rows 3 and 5 give True for 5 and False for 4.
    ''' With no mail configuration the target is 0, which passes only if a row has id 0.
    ''' </summary>
    Private Function f_bol_validaReglaDeEstados(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_int_idEstado As Integer) As Boolean
        Dim p_dtt_estadosIniciales As System.Data.DataTable = samm_logica.Documento.f_dtt_estadosDocumentoActual(p_obj_documento.a_int_id, a_int_idUsuarioActual, a_str_empresaActual, CInt(a_str_rolActual))

        For Each p_dtr_fila As DataRow In p_dtt_estadosIniciales.Rows
            ' Compares a DataRow Object to an Integer, which relies on late-bound comparison.
            If p_dtr_fila("id") = p_int_idEstado Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Contact mode shows the password fields, pad and imb_guardarCodigo and hides the code and
    ''' object-signing controls. A contact who already has signature rows still gets the form, plus
    ''' the usuarioConFirma message.
    ''' </summary>
    Private Sub s_cargarfirma(ByVal p_int_contacto As Integer)
        Dim p_bol_guardarFirma As Boolean = t_obj_objeto.f_dtt_consultarFirmas("id_contacto=" & p_int_contacto, "", "").Rows.Count = 0


        ' The Button renders OnClientClick followed by Attributes("onclick"), so save receives the
        ' hidden field's client id before the confirm runs; answering no returns false and cancels
        ' the postback.
        imb_guardarCodigo.OnClientClick = "save('" & hdd_image.ClientID & "');"
        imb_guardarCodigo.Attributes("onclick") = "javascript:if(!confirm('¿desea guardar la firma?')){return false;}"

        imb_guardarCodigo.Visible = True

        lbl_confirmarContraseña.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_seg", "confirmarContraseña")

        lbl_contraseña.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_contrasena")
        lbl_confirmarContraseña.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "ter_contacto_confirmarContrasena")

        rfvContrasena.ErrorMessage = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")
        rfvContrasenaConfirmar.ErrorMessage = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "contraseñaVacia")

        ' Every setting below copies imb_guardarCodigo.Visible, which is True here, so the first
        ' group is shown and the second hidden.
        imb_guardarCodigo.Enabled = imb_guardarCodigo.Visible

        txt_contraseña.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Enabled = imb_guardarCodigo.Visible

        vls_login.Visible = imb_guardarCodigo.Visible
        vls_login.Enabled = imb_guardarCodigo.Visible

        lbl_contraseña.Visible = imb_guardarCodigo.Visible
        lbl_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        btn_limpiarfirma.Visible = imb_guardarCodigo.Visible
        firmaEscrita.Visible = imb_guardarCodigo.Visible
        firmaCodigo.Visible = Not imb_guardarCodigo.Visible
        chk_envioCorreo.Visible = Not imb_guardarCodigo.Visible

        txt_codigoUsuario.Enabled = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        lbl_codigoUsuario.Visible = Not imb_guardarCodigo.Visible

        bti_guardar.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Enabled = Not imb_guardarCodigo.Visible
        bti_limpiar.Visible = Not imb_guardarCodigo.Visible
        bti_limpiar.Enabled = Not imb_guardarCodigo.Visible
        If Not p_bol_guardarFirma Then
            lblMensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "usuarioConFirma")
        End If
    End Sub

    ''' <summary>
    ''' Object mode hides the contact group; it briefly shows both the pad and the code entry, and
    ''' the access-code check further down picks one.
    ''' </summary>
    Private Sub s_cargarfirmaObjeto()
        Dim p_bol_existeFirma As Boolean = False
        imb_guardarCodigo.Visible = False
        imb_guardarCodigo.Enabled = imb_guardarCodigo.Visible

        txt_contraseña.Enabled = imb_guardarCodigo.Visible
        txt_contraseña.Visible = imb_guardarCodigo.Visible
        txt_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        vls_login.Visible = imb_guardarCodigo.Visible
        vls_login.Enabled = imb_guardarCodigo.Visible

        lbl_contraseña.Visible = imb_guardarCodigo.Visible
        lbl_confirmarContraseña.Visible = imb_guardarCodigo.Visible
        btn_limpiarfirma.Visible = imb_guardarCodigo.Visible
        firmaEscrita.Visible = Not imb_guardarCodigo.Visible
        firmaCodigo.Visible = Not imb_guardarCodigo.Visible

        txt_codigoUsuario.Enabled = Not imb_guardarCodigo.Visible
        txt_codigoUsuario.Visible = Not imb_guardarCodigo.Visible
        lbl_codigoUsuario.Visible = Not imb_guardarCodigo.Visible

        bti_guardar.Visible = Not imb_guardarCodigo.Visible
        bti_guardar.Enabled = Not imb_guardarCodigo.Visible
        bti_limpiar.Visible = Not imb_guardarCodigo.Visible
        bti_limpiar.Enabled = Not imb_guardarCodigo.Visible
        bti_guardar.OnClientClick = "save('" & hdd_image.ClientID & "');"
        bti_guardar.Attributes("onclick") = "javascript:if(!confirm('¿desea guardar la firma?')){return false;}"

        ' Doubling single quotes keeps the table name inside its quoted literal in the filter
        ' "idobjeto=<id> and tabla='<t>'".
        Dim p_dtt_firmas As System.Data.DataTable = capadatos.samm_datos.gen_firma.f_dttgen_firmas("idobjeto=" & CInt(a_dic_keyParametros("id")) & " and tabla='" & Replace(a_dic_keyParametros("t"), "'", "''") & "'", "", "id", a_str_empresaActual)

        ' Reset on each load; it becomes nonzero only for document tables that have a matching
        ' mail configuration.
        a_int_idEstadoACambiar = 0
        ' Saving starts enabled, so lbl_mensajeConfiguracion stays hidden unless the state rule
        ' disables bti_guardar below.
        bti_guardar.Enabled = True
        lbl_mensajeConfiguracion.Visible = Not bti_guardar.Enabled
        lbl_mensajeConfiguracion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "estadoNoPermitidoGuardar")

        ' Once any signature exists for the object, the whole control disappears.
        Me.Visible = p_dtt_firmas.Rows.Count = 0
        ' Password mode masks the access code, and ASP.NET does not re-render its value after a
        ' postback.
        txt_codigoUsuario.TextMode = TextBoxMode.Password
        lbl_errorCodigo.Visible = False
        Dim p_str_codigoDocumento As String
        ' For a technical report, each "ot" linked through its programaciones is joined with
        ' commas, split and checked until one has contacts with an access code. Other tables check
        ' the "id" itself.
        If a_dic_keyParametros("t").ToString.ToLower = "ort_reportetecnico" Then
            Dim p_lst_ots() As String = samcore.Miscelanea.f_str_campoToComas(capadatos.samm_datos.ort_programacion.f_dttort_programaciones("id_reportetecnico=" & CInt(a_dic_keyParametros("id")), "", "[id_documento.ot] as 'ot'", ""), "ot").Split(","c)
            For Each p_str_codigoDocumento In p_lst_ots
                p_bol_existeFirma = t_obj_objeto.f_bol_existeContactosConCodigoAcceso(CInt(p_str_codigoDocumento))

                If p_bol_existeFirma Then Exit For
            Next
        Else
            p_bol_existeFirma = t_obj_objeto.f_bol_existeContactosConCodigoAcceso(CInt(a_dic_keyParametros("id")))
        End If
        ' Contacts with an access code sign by code; otherwise the drawing pad is shown.
        If p_bol_existeFirma Then
            firmaEscrita.Visible = False
            firmaCodigo.Visible = True
        Else
            firmaEscrita.Visible = True
            firmaCodigo.Visible = False
        End If

        bti_guardar.Focus()
        Dim p_dtt_envioCorreoFirmar As DataTable
        'Validacion envio de correo
        chk_envioCorreo.Visible = False
        chk_envioCorreo2.Visible = False

        lbl_codigoUsuario.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "codigoUsuario")
        ' Concatenating the Integer gives "5_%", a LIKE pattern matching codes that start with 5
        ' followed by at least one more character.
        Dim p_str_codigo As String = 5 & "_%"
        ' Or evaluates all three comparisons, but they have no side effects, so the result matches
        ' OrElse.
        If a_dic_keyParametros("t") = "doc_documento_cotizacion" _
            Or a_dic_keyParametros("t") = "doc_documento_requisicion" _
            Or a_dic_keyParametros("t") = "doc_documento_ordenCompra" Then
            ' All three document tables are read through doc_documento_cotizacion to get the
            ' subtype used in the mail lookup.
            Dim p_obj_doc As New doc_documento_cotizacion(CInt(a_dic_keyParametros("id")), 0)

            p_dtt_envioCorreoFirmar = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & p_str_codigo & "' AND id_subtipodocumento=" & p_obj_doc.a_int_id_subtipoDocumento, "", "id,id_estadoTipoDocumento", a_str_empresaActual)
            If p_dtt_envioCorreoFirmar.Rows.Count > 0 Then
                ' Only the first matching configuration decides the target state.
                a_int_idEstadoACambiar = p_dtt_envioCorreoFirmar.Rows(0).Item("id_estadoTipoDocumento")
            End If
            ' Saving is allowed only when the state rule accepts the target. The configuration
            ' message appears exactly when it does not.
            bti_guardar.Enabled = Me.f_bol_validaReglaDeEstados(p_obj_doc, a_int_idEstadoACambiar)
            lbl_mensajeConfiguracion.Visible = Not bti_guardar.Enabled

        Else
            ' Every other table uses the configuration registered for ort_programacion, which has
            ' no target state.
            p_dtt_envioCorreoFirmar = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("envioCorreo_codigo like '" & p_str_codigo & "' AND tabla='ort_programacion'", "", "id", a_str_empresaActual)

        End If
        ' Both mail check boxes appear only when a matching configuration row exists.
        If p_dtt_envioCorreoFirmar.Rows.Count > 0 Then
            Dim p_int_IdEnvioCorreo As Integer = CInt(p_dtt_envioCorreoFirmar.Rows(0).Item("id"))
            chk_envioCorreo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_botones", "check_correo_reporte")
            chk_envioCorreo.Visible = True
            chk_envioCorreo2.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_botones", "check_correo_reporte")
            chk_envioCorreo2.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Creates a contact's signature from the drawing and password. On success the window closes.
    ''' On failure the browser returns to firma.aspx with "con" and "er", and Page_Load turns "er"
    ''' into a message. The text after the bar must therefore be a res_mensajes key.
    ''' </summary>
    Protected Sub imb_guardarCodigo_Click(sender As Object, e As EventArgs) Handles imb_guardarCodigo.Click
        lblMensaje.Text = ""
        Dim p_str_url As String = samm_logica.Aplicacion.f_str_sitioWeb & "/forms/general/firma.aspx?con=" & a_dic_keyParametros("con")

        Dim p_by_firma() As Byte = f_by_obtenerFirma()
        If p_by_firma IsNot Nothing Then
            lblMensaje.Text = t_obj_objeto.f_str_crearFirma(CInt(a_dic_keyParametros("con")), txt_contraseña.Text, p_by_firma)

            If lblMensaje.Text.Contains("|") Then
                If lblMensaje.Text.Split("|"c)(0) = samcore.respuesta.exitoso.ToString Then
                    ScriptManager.RegisterStartupScript(Page, GetType(Page), "crearFirma", "javascript:window.close();", True)
                    lblMensaje.Text = ""
                    ' Skips the failure redirect, leaving only the label update.
                    GoTo Fin
                End If
            End If
            ScriptManager.RegisterStartupScript(Page, GetType(Page), "ExisteFirma", "javascript:document.location.href='" & p_str_url & "&er=" & lblMensaje.Text.Split("|"c)(1) & "';", True)
        End If
Fin:
        ' The label is visible only when there is message text left to show.
        lblMensaje.Visible = lblMensaje.Text <> ""

    End Sub

    ''' <summary>
    ''' Expects a data URL and keeps the part after the first "base64,", matched case-insensitively.
    ''' For example, "data:image/jpeg;base64,AAEC" yields "AAEC", which decodes to bytes 0, 1, 2. An
    ''' empty field returns Nothing, so callers skip signing.
    ''' </summary>
    Private Function f_by_obtenerFirma() As Byte()
        Dim p_str_firma As String = hdd_image.Value
        Dim p_by_firma() As Byte = Nothing
        If p_str_firma <> "" AndAlso Split(p_str_firma, "base64,", , CompareMethod.Text).Length > 0 Then
            p_str_firma = Split(p_str_firma, "base64,", , CompareMethod.Text)(1)
            Dim p_by_imagen() As Byte = System.Text.Encoding.UTF8.GetBytes(p_str_firma)
            Dim path As String = System.Web.HttpContext.Current.Server.MapPath("../../archivos/temp/firma.jpg")
            ' Creates the temp folder when it is missing, resolved relative to the current request
            ' path.
            If (Not System.IO.Directory.Exists(Server.MapPath("../../archivos/temp"))) Then
                System.IO.Directory.CreateDirectory(Server.MapPath("../../archivos/temp"))
            End If
            ' Convert.FromBase64String throws FormatException when the text after the marker is
            ' not valid Base64.
            p_by_firma = Convert.FromBase64String(p_str_firma)
        End If
        Return p_by_firma
    End Function

End Class
