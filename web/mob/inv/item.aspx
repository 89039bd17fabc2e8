<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Ítems de un documento (?doc=) o de los documentos hijos de la OT (?ot=): elemento, cantidad y valor. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_int_doc As Integer = CInt(Val(Request.QueryString("doc")))
        Dim l_int_ot As Integer = CInt(Val(Request.QueryString("ot")))
        Dim l_obj_doc As New capadatos.samm_datos.doc_documento(If(l_int_doc > 0, l_int_doc, l_int_ot), -1)
        lbl_documento.Text = Server.HtmlEncode(l_obj_doc.a_str_prefijo & " - " & l_obj_doc.a_int_documento_numero)
        hyp_volver.NavigateUrl = "../srv/OT.aspx?id=" & If(l_int_ot > 0, l_int_ot, l_obj_doc.a_int_id_documento)
        grv_items.DataSource = capadatos.Idae.f_dtt_consultar("select concat(d.prefijo, '-', d.documento_numero) as documento, i.itemDocumento as item, c.codigoInventario as codigo, i.cantidadPlaneado as cantidad, i.valorUnitarioPlaneado as valor " &
            "from doc_itemDocumento i join doc_documento d on d.id = i.id_documento left join cat_catalogo c on c.id = i.id_catalogo where i.active = 1 and (d.id = @p0 or (@p1 > 0 and d.id_documento = @p1)) order by d.id, i.id", l_int_doc, l_int_ot)
        grv_items.DataBind()
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="../app/menu.aspx">Menú</a> | <asp:HyperLink ID="hyp_volver" runat="server" Text="Volver" /><br />
<asp:Label ID="lbl_documento" runat="server" /><br />
<asp:GridView ID="grv_items" runat="server" AutoGenerateColumns="true" EmptyDataText="Sin ítems" />
</form>
</body>
</html>
