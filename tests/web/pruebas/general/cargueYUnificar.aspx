<%@ Page Language="VB" AutoEventWireup="true" Inherits="samm_web.FormularioASPX" %>
<%-- Sólo para pruebas: aloja uno de los controles de 008/038 según ?c=: cargue (?nc=tabla) o unificar (?tabla=).
     Está a dos niveles de la raíz, como las páginas del sitio: el cargue halla sus carpetas con "../../". --%>
<script runat="server">
    Private m_ctl As Control

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs)
        m_ctl = LoadControl("~/controles/general/" & If(Request.QueryString("c") = "cargue", "cargueArchivos", "unificar") & ".ascx")
        m_ctl.ID = "ctl"
        pnl.Controls.Add(m_ctl)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If IsPostBack Then Return
        If TypeOf m_ctl Is samm_controles.controles_general_unificar Then
            Dim l_uni As samm_controles.controles_general_unificar = CType(m_ctl, samm_controles.controles_general_unificar)
            l_uni.a_str_tabla = Request.QueryString("tabla")
            l_uni.s_enlazar()
        End If
    End Sub
</script>
<html>
<head><title>Cargue y unificar</title></head>
<body>
<form id="form1" runat="server">
    <asp:Panel ID="pnl" runat="server" />
</form>
</body>
</html>
