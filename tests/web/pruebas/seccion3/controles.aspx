<%@ Page Language="VB" AutoEventWireup="true" Inherits="samm_web.FormularioASPX" %>
<%-- Sólo para pruebas: aloja uno de los controles de 008/038 según ?c=: cargue (?nc=tabla), unificar (?tabla=)
     o sugeridos (?v=tipo|usuario|&id=documento destino); btn_ejecutar corre los sugeridos y los vuelve a listar. --%>
<script runat="server">
    Private m_ctl As Control

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_str As String = Request.QueryString("c")
        m_ctl = LoadControl("~/controles/general/" & If(l_str = "cargue", "cargueArchivos", If(l_str = "unificar", "unificar", "sugeridos")) & ".ascx")
        m_ctl.ID = "ctl"
        pnl.Controls.Add(m_ctl)
        btn_ejecutar.Visible = l_str = "sugeridos"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If IsPostBack Then Return
        If TypeOf m_ctl Is samm_controles.controles_general_unificar Then
            Dim l_uni As samm_controles.controles_general_unificar = CType(m_ctl, samm_controles.controles_general_unificar)
            l_uni.a_str_tabla = Request.QueryString("tabla")
            l_uni.s_enlazar()
        ElseIf TypeOf m_ctl Is samm_controles.controles_general_sugeridos Then
            CType(m_ctl, samm_controles.controles_general_sugeridos).str_valores = Request.QueryString("v")
            CType(m_ctl, samm_controles.controles_general_sugeridos).s_enlazar(CInt(Request.QueryString("id")))
        End If
    End Sub

    Protected Sub btn_ejecutar_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_sug As samm_controles.controles_general_sugeridos = CType(m_ctl, samm_controles.controles_general_sugeridos)
        l_sug.s_ejecutarSugeridos()
        l_sug.s_enlazar(CInt(l_sug.a_int_idDocumento))
        lbl_evento.Text = "cerrar " & l_sug.bln_cerrarPOP
    End Sub
</script>
<html>
<head><title>Controles de la sección 3</title></head>
<body>
<form id="form1" runat="server">
    <asp:Panel ID="pnl" runat="server" />
    <asp:Button ID="btn_ejecutar" runat="server" Text="Ejecutar" OnClick="btn_ejecutar_Click" CausesValidation="false" />
    <asp:Label ID="lbl_evento" runat="server" />
</form>
</body>
</html>
