<%@ Page Language="VB" %>
<%-- Sólo para pruebas: muestra la página maestra que se pide en ?m= (carpeta master/master) sin contenido propio. --%>
<script runat="server">
    Private Sub Page_PreInit(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreInit
        Me.MasterPageFile = "~/master/master/" & Request.QueryString("m")
    End Sub
</script>
