<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.Componente" %>
<%@ Register Src="~/controles/general/sugeridos.ascx" TagName="sugeridos" TagPrefix="uc" %>
<%-- Documentos sugeridos (038): la ventana que abren el bloque de inicio de sugeridos y el propio control al crear
     documentos. El parámetro "tipo de documento|cliente|documentos creados" va a sugeridos, que lista los pendientes;
     Ejecutar descarta los marcados y crea el documento con los elegidos (la ventana se reabre con sus enlaces). --%>
<script runat="server">
    Public Sub s_establecerParametro(ByVal p_str_parametro As String)
        sug.str_valores = p_str_parametro
        sug.s_enlazar(0)
    End Sub

    Protected Sub btn_ejecutar_Click(ByVal sender As Object, ByVal e As EventArgs)
        sug.s_ejecutarSugeridos()
    End Sub
</script>
<uc:sugeridos ID="sug" runat="server" />
<asp:Button ID="btn_ejecutar" runat="server" Text="Ejecutar" OnClick="btn_ejecutar_Click" CausesValidation="false" />
