<%@ Page Language="VB" AutoEventWireup="true" %>
<%-- Sólo para pruebas: la barra de herramientas con el nombre de una página que la semilla registra (frm_gas_gasto);
     lbl_evento muestra el argumento de AccionBarra. --%>
<script runat="server">
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If IsPostBack Then
            barraHerramientas.s_enlazar(False)
        Else
            barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=gas_gasto&id=0"
            barraHerramientas.a_bln_inhabilitarTodos = False
            barraHerramientas.s_enlazar(True)
        End If
    End Sub
    Protected Sub barraHerramientas_AccionBarra(ByVal sender As Object, ByVal e As EventArgs)
        lbl_evento.Text = "AccionBarra " & CType(e, CommandEventArgs).CommandArgument
    End Sub
</script>
<html>
<head><title>Barra de herramientas</title></head>
<body>
<form id="form1" runat="server">
    <samtags:BarraHerramientas ID="barraHerramientas" runat="server" OnAccionBarra="barraHerramientas_AccionBarra" />
    <asp:Label ID="lbl_evento" runat="server" />
</form>
</body>
</html>
