Imports System.Web.UI.WebControls

''' <summary>
''' Cargue de elementos de un alquiler (formNuevo.aspx?t=com&amp;nc=equ_detalleAlquiler&amp;id=&lt;alquiler&gt;, "alq/inc_cargueElementos.ascx",
''' sin código en el repositorio), en su forma más simple sobre cargueArchivos: un archivo con las columnas serial (equipo) o
''' codigo (código de inventario del repuesto), cantidad y fechaDespacho reserva una línea por fila (doc_Alquiler.f_str_cargarElementos).
''' </summary>
Public Class controles_alq_inc_cargueElementos
    Inherits samm_controles.cargueArchivos

    Private m_ful_archivo As New FileUpload With {.ID = "ful_archivo"}
    Private WithEvents m_bti_cargar As New ImageButton With {.ID = "btn_cargar", .CausesValidation = False, .ImageUrl = "~/img/ingresar.svg"}
    Private m_txt_log As New TextBox With {.ID = "txtLog", .TextMode = TextBoxMode.MultiLine, .Rows = 6, .ReadOnly = True}

    Protected Overrides Sub CreateChildControls()
        m_bti_cargar.AlternateText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_botones", "cargar")
        Controls.Add(m_ful_archivo)
        Controls.Add(m_bti_cargar)
        Controls.Add(New LiteralControl("<br />"))
        Controls.Add(m_txt_log)
    End Sub

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        EnsureChildControls()
    End Sub

    Private Sub m_bti_cargar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles m_bti_cargar.Click
        m_str_nombreArchivo = Server.MapPath("~/plantillas/temp/") & "alq_" & samm_web.web.f_int_usuarioActual() & IO.Path.GetExtension(m_ful_archivo.FileName)
        Dim l_str As String = samm_web.web.f_str_subirArchivo(m_str_nombreArchivo, m_ful_archivo.PostedFile, "*")
        If l_str = "" Then l_str = f_str_cargarHoja()
        If l_str = "" Then l_str = samm_logica.doc_Alquiler.f_str_cargarElementos(CInt(Val(Request.QueryString("id"))), m_dtt_archivo, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia(True))
        m_txt_log.Text = If(l_str = "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str)
    End Sub
End Class
