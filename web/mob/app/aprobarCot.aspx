<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Aprobar la cotización (?doc=, notas en ?not=): la lleva al estado APR con las notas. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(CInt(Val(Request.QueryString("doc"))), -1)
        lbl_documento.Text = Server.HtmlEncode(l_obj_doc.a_str_prefijo & " - " & l_obj_doc.a_int_documento_numero)
        hyp_cotizacion.NavigateUrl = "../com/nuevaCotizacion.aspx?id=" & l_obj_doc.a_int_id
        If Not IsPostBack Then txt_notas.Text = Request.QueryString("not")
    End Sub

    Protected Sub btn_aprobar_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(CInt(Val(Request.QueryString("doc"))), samm_web.web.f_int_usuarioActual())
        Dim l_int_estado As Integer = samm_logica.Documento.f_int_estadoDocumento("APR", l_obj_doc.a_int_id_tipodocumento, samm_web.web.f_str_empresaActual())
        Dim l_str As String = New samm_logica.Documento().f_str_cambiarEstadoDocumento(l_obj_doc, l_int_estado, samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual(),
                                                                                       samm_web.web.f_str_empresaActual(), samm_web.web.f_str_empresaActual(), txt_notas.Text)
        lbl_mensaje.Text = If(l_str = "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str)
        btn_aprobar.Visible = l_str <> ""
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="menuComercial.aspx">Menú</a> | <asp:HyperLink ID="hyp_cotizacion" runat="server" Text="Cotización" /><br />
Aprobar la cotización <asp:Label ID="lbl_documento" runat="server" /><br />
Notas: <asp:TextBox ID="txt_notas" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:Button ID="btn_aprobar" runat="server" Text="Aprobar" OnClick="btn_aprobar_Click" /><br />
<asp:Label ID="lbl_mensaje" runat="server" />
</form>
</body>
</html>
