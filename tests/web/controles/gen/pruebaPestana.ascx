<%@ Control Language="VB" %>
<%-- Sólo para pruebas: una pestaña de módulo que muestra el registro que le pasa la página de la tabla. --%>
<script runat="server">
    Public Sub s_enlazar(ByVal p_int_id As Integer)
        lbl_registro.Text = "Registro " & p_int_id
    End Sub
</script>
<asp:Label ID="lbl_registro" runat="server" />
