<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Requisiciones: la de ?id=, las de la OT ?ot= o las abiertas; cada una con sus ítems. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        grv_requisiciones.DataSource = capadatos.Idae.f_dtt_consultar("select d.id, concat(d.prefijo, '-', d.documento_numero) as documento, d.fecha_fh as fecha, coalesce(e.estadoTipoDocumento, '') as estado, coalesce(t.tercero, '') as cliente " &
            "from doc_documento d left join doc_estadoTipoDocumento e on e.id = d.id_estadoTipoDocumento left join ter_tercero t on t.id = d.id_tercero_cliente " &
            "where d.active = 1 and d.id_tipodocumento = @p0 and (d.id = @p1 or d.id_documento = @p2 or (@p1 = 0 and @p2 = 0 and coalesce(e.estadoTipoDocumento_codigo, '') not in ('CER', 'CAN'))) order by d.id desc",
            CInt(samm_logica.enu_tipoDocumento.requisicion), CInt(Val(Request.QueryString("id"))), CInt(Val(Request.QueryString("ot"))))
        grv_requisiciones.DataBind()
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="../app/menu.aspx">Menú</a><br />
Requisiciones<br />
<asp:GridView ID="grv_requisiciones" runat="server" AutoGenerateColumns="false" EmptyDataText="Sin requisiciones">
    <Columns>
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="item.aspx?doc={0}" DataTextField="documento" HeaderText="Requisición" />
        <asp:BoundField DataField="fecha" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy}" />
        <asp:BoundField DataField="estado" HeaderText="Estado" />
        <asp:BoundField DataField="cliente" HeaderText="Cliente" />
    </Columns>
</asp:GridView>
</form>
</body>
</html>
