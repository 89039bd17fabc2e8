<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioMobile" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>
<%@ Import Namespace="System.Data" %>
<%-- Datos del equipo (?id=) de la OT (?id_ot=). --%>
<script runat="server">
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        hyp_volver.NavigateUrl = "../srv/OT.aspx?id=" & CInt(Val(Request.QueryString("id_ot")))
        hyp_trabajos.NavigateUrl = "trabajosXEquipo.aspx?equ=" & CInt(Val(Request.QueryString("id"))) & "&ot=" & CInt(Val(Request.QueryString("id_ot")))
        dtv_equipo.DataSource = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("id=" & CInt(Val(Request.QueryString("id"))), "",
            "equipo as Equipo, equipo_serial as Serial, equipo_codigo as [Código], cat_catalogo_equipo_catalogo as Modelo, ter_tercero_tercero as Cliente, ter_sucursal_sucursal as Sucursal, horometroActual as [Horómetro], ultimaLectura_fh as [Última lectura], ubicacion as [Ubicación], nombreContacto as Contacto, telefonoContacto as [Teléfono], observaciones as Observaciones", "")
        dtv_equipo.DataBind()
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<a href="../app/menu.aspx">Menú</a> | <asp:HyperLink ID="hyp_volver" runat="server" Text="Volver" /> | <asp:HyperLink ID="hyp_trabajos" runat="server" Text="Trabajos del equipo" /><br />
<asp:DetailsView ID="dtv_equipo" runat="server" AutoGenerateRows="true" EmptyDataText="Equipo no encontrado" />
</form>
</body>
</html>
