<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_fallas" %>
<asp:CheckBox ID="chb_fallas" runat="server" AutoPostBack="true" />
<asp:TreeView ID="trv_fallas" runat="server" ShowCheckBoxes="All" />
<asp:Panel ID="pnl_fallas" runat="server" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="bti_aceptar" />
<asp:Label ID="lbl_mensaje" runat="server" />
