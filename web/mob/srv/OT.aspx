<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_OT" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="hyp_menu" runat="server" /><br />
<asp:HyperLink ID="hyp_volver" runat="server" /><br />
<asp:HyperLink ID="hyp_reportar" runat="server" /><br />
<asp:HyperLink ID="hyp_rq" runat="server" /><br />
<asp:HyperLink ID="hyp_devolucion" runat="server" /><br />
<asp:HyperLink ID="hyp_programar" runat="server" /><br />
<asp:HyperLink ID="hyp_hijos" runat="server" /><br />
<asp:HyperLink ID="hyp_imprimir" runat="server" /><br />
<asp:HyperLink ID="hyp_reportes" runat="server" /><br />
<asp:Label ID="lbl_docPadre" runat="server" /><br />
<asp:Label ID="lbl_sol" runat="server" /><br />
<asp:Label ID="lbl_documento" runat="server" /><br />
<asp:Label ID="lbl_ot" runat="server" /><br />
<asp:Label ID="lbl_codigoDoc" runat="server" /><br />
<asp:Label ID="lbl_codSAP" runat="server" /><br />
<asp:Label ID="lbl_clientePalabra" runat="server" /><br />
<asp:HyperLink ID="lbl_cliente" runat="server" /><br />
<asp:Label ID="lbl_sucursalP" runat="server" /><br />
<asp:HyperLink ID="lbl_sucursal" runat="server" /><br />
<asp:Label ID="lbl_equipoP" runat="server" /><br />
<asp:HyperLink ID="hyp_equipo" runat="server" /><br />
<asp:HyperLink ID="hyp_cambiarEquipo" runat="server" /><br />
<asp:HyperLink ID="lbl_equipo" runat="server" /><br />
<asp:Image ID="img_garantia" runat="server" /><br />
<asp:Image ID="img_contrato" runat="server" /><br />
<asp:Label ID="lbl_tipoContrato" runat="server" /><br />
<asp:Label ID="lbl_subtipodoc" runat="server" /><br />
<asp:DropDownList ID="drpSubtipo" runat="server" /><br />
<table><tr id="tr_subtipo" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_tipoServ" runat="server" /><br />
<asp:DropDownList ID="drpTipoServicio" runat="server" /><br />
<table><tr id="tr_tipoServ" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_diagnosticoIni" runat="server" /><br />
<asp:TextBox ID="txtDiagnostico" runat="server" /><br />
<table><tr id="tr_diagnostico" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_direccionP" runat="server" /><br />
<asp:Label ID="lbl_zonaP" runat="server" /><br />
<asp:Label ID="lbl_telefonoP" runat="server" /><br />
<asp:Label ID="lbl_contactoP" runat="server" /><br />
<asp:Label ID="lbl_motivoServicioP" runat="server" /><br />
<asp:Label ID="lbl_prioridadP" runat="server" /><br />
<asp:Label ID="lbl_depto" runat="server" /><br />
<asp:Label ID="lbl_usuario" runat="server" /><br />
<asp:Label ID="lbl_direccion" runat="server" /><br />
<asp:Label ID="lbl_zona" runat="server" /><br />
<asp:Label ID="lbl_telefono" runat="server" /><br />
<asp:Label ID="lbl_contacto" runat="server" /><br />
<asp:Label ID="lbl_motivoServicio" runat="server" /><br />
<asp:Label ID="lbl_prioridad" runat="server" /><br />
<asp:Label ID="lbl_atencion" runat="server" /><br />
<asp:Label ID="lbl_tecnico" runat="server" /><br />
<table><tr id="tr_infoOT" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_estadoP" runat="server" /><br />
<asp:Label ID="lbl_estado" runat="server" /><br />
<asp:DropDownList ID="drpEstado" runat="server" /><br />
<asp:Button ID="btnCrear" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
<asp:ValidationSummary ID="vsm_ot" runat="server" /><br />
<asp:Label ID="lbl_nuevaOT" runat="server" /><br />
<asp:HyperLink ID="hyp_ots" runat="server" /><br />
</form>
</body>
</html>
