<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioASPX" %>
<%@ Register TagPrefix="cat" TagName="Inventario" Src="~/controles/cat/inventario.ascx" %>
<%-- Sólo para pruebas: las existencias del elemento ?id= del catálogo, como las muestra su pestaña de inventario. --%>
<script runat="server">
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim l_int As Integer
        If Not IsPostBack AndAlso Integer.TryParse(Request.QueryString("id"), l_int) Then inv.s_enlazar(l_int)
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Inventario</title></head>
<body>
    <form id="form1" runat="server">
        <cat:Inventario ID="inv" runat="server" />
    </form>
</body>
</html>
