' Web page that looks up stock for a typed search text in a chosen warehouse and shows the rows in
' a grid, loading only from a search click with both inputs filled.
#Region "Importaciones"
Imports System.Web.UI

Imports System.Web.UI.WebControls
Imports capadatos
Imports System.Web.Mail

Imports loggin = capadatos.samm_datos
Imports logica = samm_logica
Imports Error_Message = controles.accesorioMensaje.Error_App_Message
Imports interfaces.IDAE

#End Region

Partial Public Class interfaces_cylanix_inventario
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState
#Region "Carga"
    ''' <summary>
    ''' Runs on every request, postbacks included, so the heading and the browser title always
    ''' match.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lbl_titulo.Text = "Consulta de inventario SAP"
        Title = lbl_titulo.Text
    End Sub
    Sub s_cargarInformacion()
        Dim loc_bodega As New capadatos.samm_datos.gen_bodega(bus_bodega.ValorSeleccionado, -1)
        ' The warehouse code is read from the record loaded for the selected warehouse; the search
        ' text is trimmed only here.
        gri_datos.DataSource = interfaces.IDAE.interfaces.SAP.cylanix.f_dtt_existencias(txt_buscar.Text.Trim, loc_bodega.a_str_bodega_codigo, logica.Aplicacion.f_str_parametroGeneral("sincronizacion", "general", "01"))
        gri_datos.DataBind()
        ' Clears any row selection left from the previous result set after rebinding.
        gri_datos.SelectedIndex = -1
    End Sub

    Protected Sub btiBuscar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles btiBuscar.Click
        ' The text is checked before trimming, so a search of only spaces passes and sends an
        ' empty string.
        If txt_buscar.Text <> "" And bus_bodega.ValorSeleccionado > 0 Then
            s_cargarInformacion()

        End If
    End Sub
#End Region

End Class
