<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Reportes técnicos de la OT (?id=): editar cada uno, su estado y su impresión. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_int_ot As Integer = CInt(Val(Request.QueryString("id")))
        hyp_volver.NavigateUrl = "OT.aspx?id=" & l_int_ot
        Dim l_int_formato As Integer = reportes.samm_logica.RFI.f_int_idReporteXRDL("formatos/reporteTecnico", samm_web.web.f_str_empresaActual())
        Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select r.id, r.trabajos, (select min(p.desde_fh) from ort_programacion p where p.id_reporteTecnico = r.id and p.active = 1) as inicio, " &
            "concat('../../forms/rep/exportarReporte.aspx?r=', @p1, '&acep=1&t=ort_reporteTecnico&key=rfi&id=', r.id, '&exportPDF=1') as imprimir from ort_reporteTecnico r where r.[id_documento.ot] = @p0 and r.active = 1 order by r.id", l_int_ot, l_int_formato)
        grv_reportes.DataSource = l_dtt
        grv_reportes.DataBind()
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="../app/menu.aspx">Menú</a> | <asp:HyperLink ID="hyp_volver" runat="server" Text="Volver" /><br />
Reportes técnicos<br />
<asp:GridView ID="grv_reportes" runat="server" AutoGenerateColumns="false" EmptyDataText="Sin reportes">
    <Columns>
        <asp:BoundField DataField="inicio" HeaderText="Inicio" DataFormatString="{0:dd/MM/yyyy HH:mm}" />
        <asp:BoundField DataField="trabajos" HeaderText="Trabajos" />
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="rep_1.aspx?r={0}" Text="Editar" />
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="estado.aspx?r={0}" Text="Estado" />
        <asp:HyperLinkField DataNavigateUrlFields="imprimir" Text="Imprimir" />
    </Columns>
</asp:GridView>
</form>
</body>
</html>
