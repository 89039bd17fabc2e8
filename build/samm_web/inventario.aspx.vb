' Searches spare parts through the ASW `telrezo` interface. The search button queries with the
' upper-cased text and fills `gri_datos`, and clicking any row posts back a select command. The
' row's reference is then read from its first cell and used to fill `gri_detalle` from a second
' template.
Option Strict Off
Imports samm_logica
Imports System.Web.UI.WebControls
Partial Class interfaces_telrezo_inventario
    Inherits interfaces.FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Asignacion del titulo de la pagina
        lbl_titulo.Text = "Consulta de inventario ASW"
        Me.Title = lbl_titulo.Text
        '-------------------------------------------
        'item del popup
        Me.popup = pop_inv
    End Sub
    Public Sub s_cargarInformacion()
        ' Parameter order is a fixed first value, then the sanitized upper-cased search text.
        gri_datos.DataSource = (New interfaces.IDAE.interfaces.ASW.telrezo).f_dtt_datos(web.f_str_textoArchivo("plantillas/asw/traerrepuestos.txt"), New String() {"19000101", Seguridad.f_str_AsegurarSQL(txt_buscar.Text.ToUpper, True)})
        gri_datos.DataBind()
        ' Selection and detail are reset so detail from an earlier search is not left on screen.
        gri_datos.SelectedIndex = -1
        gri_detalle.DataSource = Nothing
        gri_detalle.DataBind()
    End Sub
    Protected Sub btiBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiBuscar.Click
        ' An empty search box runs no query.
        If txt_buscar.Text <> "" Then
            Me.s_cargarInformacion()
        End If
    End Sub
    Protected Sub gri_datos_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_datos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            ' The whole data row becomes clickable by posting Select$index, which raises
            ' `SelectedIndexChanging`.
            e.Row.Attributes("onclick") = Page.ClientScript.GetPostBackClientHyperlink(gri_datos, "Select$" + e.Row.RowIndex.ToString)
        End If
    End Sub
    Protected Sub gri_datos_SelectedIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSelectEventArgs) Handles gri_datos.SelectedIndexChanging
        ' Cell text holds the HTML-encoded value, so it is decoded to recover the raw reference;
        ' for example "&amp;" becomes "&".
        Dim l_str_referencia As String = System.Web.HttpUtility.HtmlDecode(gri_datos.Rows(e.NewSelectedIndex).Cells(0).Text)
        'cargar detalle
        Me.s_cargarDetalle(l_str_referencia)
        gri_datos.SelectedIndex = e.NewSelectedIndex
    End Sub
    Public Sub s_cargarDetalle(ByVal p_str_referencia As String)
        gri_detalle.DataSource = (New interfaces.IDAE.interfaces.ASW.telrezo).f_dtt_datos(web.f_str_textoArchivo("plantillas/asw/inventario.txt"), New String() {p_str_referencia})
        gri_detalle.DataBind()
    End Sub
End Class
