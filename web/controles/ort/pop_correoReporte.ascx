<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_correoReporte" %>
<asp:CheckBox ID="chk_adjuntar" runat="server" />
<asp:HiddenField ID="hdd_reportes" runat="server" />
<asp:DataList ID="dtl_correos" runat="server" />
<div id="div_correos" runat="server"></div>
<asp:TextBox ID="txt_correosAlternativos" runat="server" />
<asp:RegularExpressionValidator ID="rev_correosAlternativos" runat="server" ControlToValidate="txt_correosAlternativos" Enabled="false" CssClass="vld" Text="*" ValidationExpression=".*" />
<asp:Label ID="lbl_info" runat="server" />
<div id="div_envios" runat="server"></div>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="bti_aceptar" />
<asp:Label ID="lbl_mensaje" runat="server" />
<asp:Label ID="lbl_error" runat="server" />
<asp:Panel ID="pnl_comentario" runat="server" />
