<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_app_rep_1" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:Label ID="lbl_paso1" runat="server" /><br />
<asp:HiddenField ID="hdd_oriY" runat="server" /><br />
<asp:HiddenField ID="hdd_oriX" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_equipo" runat="server" /><br />
<asp:Label ID="lblEquipo" runat="server" /><br />
<asp:Label ID="lbl_numero" runat="server" /><br />
<asp:TextBox ID="txtNumero" runat="server" /><br />
<asp:Label ID="lbl_fecha" runat="server" /><br />
<asp:DropDownList ID="drpDia" runat="server" /><br />
<asp:DropDownList ID="drpMes" runat="server" /><br />
<asp:DropDownList ID="drpAno" runat="server" /><br />
<asp:Label ID="lbl_duracion" runat="server" /><br />
<asp:DropDownList ID="drpHora" runat="server" /><br />
<asp:DropDownList ID="drpMinuto" runat="server" /><br />
<asp:DropDownList ID="drpHora2" runat="server" /><br />
<asp:DropDownList ID="drpMinuto2" runat="server" /><br />
<asp:Label ID="lbl_actividades" runat="server" /><br />
<table><tr id="tr_checkActividades" runat="server"><td></td></tr></table>
<asp:RadioButtonList ID="rblFiltroActividades" runat="server" AutoPostBack="true">
    <asp:ListItem Value="0" /><asp:ListItem Value="1" /><asp:ListItem Value="2" Selected="True" />
</asp:RadioButtonList><br />
<table><tr id="tr1" runat="server"><td></td></tr></table>
<div id="div_actividades" runat="server">
<asp:Label ID="lbl_Buscar" runat="server" /><br />
<asp:TextBox ID="txt_busActividad" runat="server" /><br />
<asp:Button ID="btn_buscar" runat="server" /><br />
<div id="div_actividadesFiltradas" runat="server"><asp:CheckBoxList ID="cbl_actividadesFiltradas" runat="server" /></div>
</div>
<div id="div_actividadesCompletas" runat="server">
<asp:DropDownList ID="drp_temparios" runat="server" AutoPostBack="true" /><br />
<asp:CheckBoxList ID="cblActividades" runat="server" />
</div>
<table><tr id="tr_actividades" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_trabajos1" runat="server" /><br />
<asp:DropDownList ID="drp_trabajos" runat="server" /><br />
<asp:Button ID="btn_trabajos" runat="server" /><br />
<asp:Label ID="lbl_trabajos" runat="server" /><br />
<asp:TextBox ID="txt_trabajos" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:RequiredFieldValidator ID="rfv_notas" runat="server" ControlToValidate="txt_trabajos" Text="*" /><br />
<asp:Label ID="lbl_compromisos" runat="server" /><br />
<asp:TextBox ID="txt_compromisos" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:CheckBox ID="chb_recordarCompromiso" runat="server" /><br />
<table><tr id="tr_com" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_recomendaciones" runat="server" /><br />
<asp:TextBox ID="txt_recomendaciones" runat="server" TextMode="MultiLine" Rows="3" /><br />
<asp:CheckBox ID="chb_recordarRecomendaciones" runat="server" /><br />
<table><tr id="tr_rec" runat="server"><td></td></tr></table>
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
