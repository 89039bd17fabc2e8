<%@ Page Language="VB" %>
<%-- Ayuda (botón de ayuda de las páginas): ?frm=<página>.aspx. Muestra el archivo ayuda/es-CO/<código>.html de la fila
     activa de gui_ayuda cuyo código es el nombre de la página (formNuevo.aspx?t=ayu sube ese archivo y pone su nombre
     como código), o avisa que la página no tiene ayuda. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_str_codigo As String = System.IO.Path.GetFileNameWithoutExtension(If(Request.QueryString("frm"), "").Trim)
        Dim l_dtt As System.Data.DataTable = capadatos.Idae.f_dtt_consultar("select ayuda_codigo from gui_ayuda where active = 1 and ayuda_codigo = @p0 and ayuda_codigo <> ''", l_str_codigo)
        Dim l_str_archivo As String = Server.MapPath("~/ayuda/es-CO/" & l_str_codigo & ".html")
        If l_dtt.Rows.Count > 0 AndAlso System.IO.File.Exists(l_str_archivo) Then
            Response.Write(System.IO.File.ReadAllText(l_str_archivo))
        Else
            Response.Write("<html><body><p>Esta página no tiene ayuda.</p></body></html>")
        End If
    End Sub
</script>
