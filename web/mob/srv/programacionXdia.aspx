<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Programación de un día (?fec=; el coordinador con ?gr=, ?ca=, ?no=): la OT, editar la programación y reportarla. --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim l_dat As Date
        If Not Date.TryParse(Request.QueryString("fec"), l_dat) Then l_dat = Today
        lbl_fecha.Text = l_dat.ToString("dd/MM/yyyy")
        Dim l_int_usuario As Integer = samm_web.web.f_int_usuarioActual()
        Dim l_bol_coordinador As Boolean = samm_logica.Seguridad.f_bol_esCoordinador(l_int_usuario)
        Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select p.id, p.[id_documento.ot] as ot, p.desde_fh, p.duracion, p.comentario, u.nombre as tecnico, coalesce(concat(d.prefijo, '-', d.documento_numero), '') as documento, coalesce(t.tercero, '') as cliente " &
            "from ort_programacion p join seg_usuario u on u.id = p.id_usuario left join doc_documento d on d.id = p.[id_documento.ot] left join ter_tercero t on t.id = d.id_tercero_cliente " &
            "where p.active = 1 and p.id_tipoProgramacion = @p0 and p.desde_fh >= @p1 and p.desde_fh < @p2 and (p.id_usuario = @p3 or (@p4 = 1 and (@p5 = 0 or u.id_grupo = @p5) and (@p6 = 0 or u.id_cargo = @p6) and u.nombre like @p7)) order by p.desde_fh",
            CInt(samm_logica.enu_tipoProgramacion.ot), l_dat.Date, l_dat.Date.AddDays(1), l_int_usuario, If(l_bol_coordinador And (Request.QueryString("gr") & Request.QueryString("ca") & Request.QueryString("no")) <> "", 1, 0),
            CInt(Val(Request.QueryString("gr"))), CInt(Val(Request.QueryString("ca"))), "%" & Request.QueryString("no") & "%")
        l_dtt.Columns.Add("fin", GetType(Date))
        For Each l_row As DataRow In l_dtt.Rows
            l_row("fin") = CDate(l_row("desde_fh")).AddHours(CDbl(l_row("duracion")))
        Next
        grv_programacion.DataSource = l_dtt
        grv_programacion.DataBind()
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="../app/menu.aspx">Menú</a> | <a href="programacion.aspx">Volver</a><br />
Programación del <asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:GridView ID="grv_programacion" runat="server" AutoGenerateColumns="false" EmptyDataText="Sin programación">
    <Columns>
        <asp:BoundField DataField="desde_fh" HeaderText="Inicio" DataFormatString="{0:HH:mm}" />
        <asp:BoundField DataField="fin" HeaderText="Fin" DataFormatString="{0:HH:mm}" />
        <asp:HyperLinkField DataNavigateUrlFields="ot" DataNavigateUrlFormatString="OT.aspx?id={0}" DataTextField="documento" HeaderText="OT" />
        <asp:BoundField DataField="cliente" HeaderText="Cliente" />
        <asp:BoundField DataField="tecnico" HeaderText="Técnico" />
        <asp:HyperLinkField DataNavigateUrlFields="id" DataNavigateUrlFormatString="programacionID.aspx?id={0}" Text="Editar" />
        <asp:HyperLinkField DataNavigateUrlFields="ot" DataNavigateUrlFormatString="rep_1.aspx?ot={0}" Text="Reportar" />
    </Columns>
</asp:GridView>
</form>
</body>
</html>
