<%@ Page Language="VB" AutoEventWireup="true" %>
<%-- Sólo para pruebas: lee con cargueArchivos el archivo de plantillas/temp que se nombra en ?a= y muestra sus filas. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_dtt As System.Data.DataTable = samm_controles.cargueArchivos.f_dtt_leerArchivo(Server.MapPath("~/plantillas/temp/" & IO.Path.GetFileName(Request.QueryString("a"))), "" & Request.QueryString("h"))
        ltl.Text = If(l_dtt Is Nothing, "sin hoja", samm_web.web.f_str_tablaHtml(l_dtt))
    End Sub
</script>
<html><body><asp:Literal ID="ltl" runat="server" /></body></html>
