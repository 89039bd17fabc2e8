' Shows the stored date parameters for clients, equipment, parts and invoices, and lets the user
' rerun each telrezo import filtered by those dates. s_cargarInfo reads each value from the
' "interfaz" general parameters of the current company's gen_config. It shows the full value in
' one label and its first eight characters in a second label. Every handler passes that second
' label as the filter. Each step runs on its own telrezo instance with a template read from
' plantillas/asw, and on success shows a message and a count from a matching count template.
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports samm_logica
Imports System.Web.UI

Partial Class interfases_telrezo_maestros
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' s_cargarInfo runs only on the first request. On postbacks the labels keep their text through
    ''' view state, and each button handler refreshes them itself once its work is done.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_cargarInfo()
        End If

        ' The popup assignment sits outside the IsPostBack check, so it runs on every request,
        ' postbacks included.
        popup = pop_inv
    End Sub

    ''' <summary>
    ''' Fills the full-value labels and their eight-character filter labels. Every import handler
    ''' reads those filter labels, so this must run before any button is used. An empty parameter
    ''' leaves its filter label holding its earlier text. A non-empty value shorter than eight
    ''' characters makes Substring throw. A 12-character value keeps only its first 8 characters.
    ''' </summary>
    Sub s_cargarInfo()
        lbl_fechaClientes.Text = Aplicacion.f_str_parametroGeneral("fechaclientes", "interfaz", f_str_empresaActual("gen_config"))
        lbl_fechaEquipos.Text = Aplicacion.f_str_parametroGeneral("fechaequipos", "interfaz", f_str_empresaActual("gen_config"))
        lbl_fechaRepuestos.Text = Aplicacion.f_str_parametroGeneral("fecharepuestos", "interfaz", f_str_empresaActual("gen_config"))
        lbl_fechaFacturas.Text = Aplicacion.f_str_parametroGeneral("fechafacturas", "interfaz", f_str_empresaActual("gen_config"))
        If lbl_fechaClientes.Text <> "" Then
            lbl_fechaClientes0.Text = lbl_fechaClientes.Text.Substring(0, 8)
        End If
        If lbl_fechaEquipos.Text <> "" Then
            lbl_fechaEquipos0.Text = lbl_fechaEquipos.Text.Substring(0, 8)
        End If
        If lbl_fechaRepuestos.Text <> "" Then
            lbl_fechaRepuestos0.Text = lbl_fechaRepuestos.Text.Substring(0, 8)
        End If
        If lbl_fechaFacturas.Text <> "" Then
            lbl_fechaFacturas0.Text = lbl_fechaFacturas.Text.Substring(0, 8)
        End If
    End Sub

    ''' <summary>
    ''' Runs the client import and then the client update as independent steps. The update runs even
    ''' if the import fails. Both read the same filter label, because s_cargarInfo is only called
    ''' after both have finished.
    ''' </summary>
    Protected Sub imbActualizarClientes_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbActualizarClientes.Click
        'Importar los clientes (Terceros).
        Dim ch As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        ' The creation count below uses the same date filter as the import. It is read after the
        ' import, through a separate telrezo instance.
        If ch.f_bln_traerClientes(web.f_str_textoArchivo("plantillas/asw/traerclientes.txt"), _
                                  {lbl_fechaClientes0.Text, ""}, f_str_empresaActual(), _
                                  f_str_empresaActual("ter_tercero"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numClientes.Text = "Se Crearon: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroclientes.txt"), {lbl_fechaClientes0.Text})
        End If


        'Actualizar los clientes (Terceros).
        Dim ch2 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        ' The update uses the cat_catalogo identifier where the import used ter_tercero. Its
        ' success message replaces the import's message in lbl_mensaje.
        If ch2.f_bln_actualizarClientes(web.f_str_textoArchivo("plantillas/asw/actualizarclientes.txt"), _
                                        {lbl_fechaClientes0.Text, ""}, _
                                        f_str_empresaActual(), _
                                        f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            ' Appends to whatever lbl_numClientes already holds. After a successful import it
            ' reads like "Se Crearon: 3  Se Actualizaron: 5". If the import failed, the count is
            ' appended to the text left from an earlier request.
            lbl_numClientes.Text = lbl_numClientes.Text & "  Se Actualizaron: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroactualizarclientes.txt"), {lbl_fechaClientes0.Text})
        End If
        ' Re-reads the stored dates so the labels show whatever the parameters hold after the run.
        s_cargarInfo()
    End Sub

    ''' <summary>
    ''' Imports equipment, passing both the equipment template and the client template. Unlike the
    ''' other handlers, it refreshes the labels only on success.
    ''' </summary>
    Protected Sub imbActualizarEquipos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbActualizarEquipos.Click
        Dim ch3 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        ' The filter array here has a single element, while the other steps pass a second empty
        ' string. The ter_tercero identifier also comes before the company value in this call's
        ' argument order.
        If ch3.f_bln_traerEquipos(web.f_str_textoArchivo("plantillas/asw/traerequipos.txt"), web.f_str_textoArchivo("plantillas/asw/traerclientes.txt"), _
                                   {lbl_fechaEquipos0.Text}, f_str_empresaActual("ter_tercero"), f_str_empresaActual(), f_str_empresaActual("gen_config"), _
                                  f_str_empresaActual("cat_catalogo"), f_str_empresaActual("equ_equipo"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            lbl_numEquipos.Text = "Se Crearon: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroequipos.txt"), {lbl_fechaEquipos0.Text})
            s_cargarInfo()
        End If
    End Sub

    ''' <summary>
    ''' Imports invoices with the doc_documento identifier. It shows the created count on success
    ''' and refreshes the labels whatever the outcome.
    ''' </summary>
    Protected Sub imbActualizarFacturas_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbActualizarFacturas.Click
        Dim chh5 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If chh5.f_bln_traerFacturas(web.f_str_textoArchivo("plantillas/asw/factura.txt"), {lbl_fechaFacturas0.Text, ""}, f_str_empresaActual(), _
                                   f_str_empresaActual("doc_documento"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numFacturas.Text = "Se Crearon " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numerofactura.txt"), {lbl_fechaFacturas0.Text})
        End If
        s_cargarInfo()
    End Sub

    ''' <summary>
    ''' Runs the parts import and then the price update in sequence, both filtered by the parts date
    ''' label. The price update runs even when the import fails.
    ''' </summary>
    Protected Sub imbActualizarRepuestos_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbActualizarRepuestos.Click
        Dim ch4 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch4.f_bln_traerRepuestos(web.f_str_textoArchivo("plantillas/asw/traerrepuestos.txt"), {lbl_fechaRepuestos0.Text, ""}, f_str_empresaActual(), f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numRepuestos.Text = "Se Crearon " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numerorepuestos.txt"), {lbl_fechaRepuestos0.Text})
        End If


        Dim ch5 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch5.f_bln_actualizarPrecios(web.f_str_textoArchivo("plantillas/asw/actualizarprecios.txt"), _
                                             {lbl_fechaRepuestos0.Text, ""}, f_str_empresaActual(), f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            ' Adds the updated-price count to the created count already in lbl_numRepuestos. If
            ' the import failed, it adds it to earlier text instead.
            lbl_numRepuestos.Text = lbl_numRepuestos.Text & "  Se Actualizaron: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroactualizarprecios.txt"), {lbl_fechaRepuestos0.Text})
        End If
        s_cargarInfo()
    End Sub

    ''' <summary>
    ''' Runs every step in a fixed order: invoices, client import, client update, equipment, parts
    ''' import, then price update. A failed step does not stop the ones after it. lbl_mensaje ends
    ''' up showing the message of the last step that succeeded.
    ''' </summary>
    Protected Sub imbActualizarTodo_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbActualizarTodo.Click
        Dim chh As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        ' Each step filters by the date label loaded before this click, since s_cargarInfo runs
        ' only once at the end. A parameter changed by one step therefore does not affect the
        ' filters of the later steps.
        If chh.f_bln_traerFacturas(web.f_str_textoArchivo("plantillas/asw/factura.txt"), {lbl_fechaFacturas0.Text, ""}, f_str_empresaActual(), f_str_empresaActual("doc_documento"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numFacturas.Text = "Se Crearon " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numerofactura.txt"), {lbl_fechaFacturas0.Text})
        End If


        Dim ch As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch.f_bln_traerClientes(web.f_str_textoArchivo("plantillas/asw/traerclientes.txt"), _
                                  {lbl_fechaClientes0.Text, ""}, f_str_empresaActual(), _
                                  f_str_empresaActual("ter_tercero"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numClientes.Text = "Se Crearon: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroclientes.txt"), {lbl_fechaClientes0.Text})
        End If


        'Actualizar los clientes (Terceros).
        Dim ch2 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch2.f_bln_actualizarClientes(web.f_str_textoArchivo("plantillas/asw/actualizarclientes.txt"), _
                                        {lbl_fechaClientes0.Text, ""}, _
                                        f_str_empresaActual(), _
                                        f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            lbl_numClientes.Text = lbl_numClientes.Text & "  Se Actualizaron: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroactualizarclientes.txt"), {lbl_fechaClientes0.Text})
        End If


        Dim ch3 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch3.f_bln_traerEquipos(web.f_str_textoArchivo("plantillas/asw/traerequipos.txt"), web.f_str_textoArchivo("plantillas/asw/traerclientes.txt"), _
                                   {lbl_fechaEquipos0.Text}, f_str_empresaActual("ter_tercero"), f_str_empresaActual(), f_str_empresaActual("gen_config"), _
                                  f_str_empresaActual("cat_catalogo"), f_str_empresaActual("equ_equipo"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            lbl_numEquipos.Text = "Se Crearon: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroequipos.txt"), {lbl_fechaEquipos0.Text})
        End If


        Dim ch4 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch4.f_bln_traerRepuestos(web.f_str_textoArchivo("plantillas/asw/traerrepuestos.txt"), {lbl_fechaRepuestos0.Text, ""}, f_str_empresaActual(), f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Creacion satisfactoria"
            lbl_numRepuestos.Text = "Se Crearon " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numerorepuestos.txt"), {lbl_fechaRepuestos0.Text})
        End If


        Dim ch5 As New interfaces.QUAVAVAN.interfaces.ASW.telrezo
        If ch5.f_bln_actualizarPrecios(web.f_str_textoArchivo("plantillas/asw/actualizarprecios.txt"), _
                                             {lbl_fechaRepuestos0.Text, ""}, f_str_empresaActual(), f_str_empresaActual("cat_catalogo"), f_str_empresaActual("gen_config"), f_str_licencia(True)) Then
            lbl_mensaje.Text = "Actualización satisfactoria"
            lbl_numRepuestos.Text = lbl_numRepuestos.Text & "  Se Actualizaron: " & New interfaces.QUAVAVAN.interfaces.ASW.telrezo().f_int_numeroRegistros(web.f_str_textoArchivo("plantillas/asw/numeroactualizarprecios.txt"), {lbl_fechaRepuestos0.Text})
        End If
        ' The labels are refreshed whether or not each step succeeded, unlike the standalone
        ' equipment handler.
        s_cargarInfo()
    End Sub

End Class
