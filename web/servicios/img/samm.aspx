<%@ Page Language="VB" %>
<%-- Imagen de la portada del ingreso (samm.aspx?k=1): el logo del sitio. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Response.Clear()
        Response.ContentType = "image/svg+xml"
        Response.WriteFile(Server.MapPath("~/img/logo.svg"))
        Response.End()
    End Sub
</script>
