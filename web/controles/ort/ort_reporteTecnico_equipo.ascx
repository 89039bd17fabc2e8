<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_reporteTecnico_equipo" %>
<%@ Register Src="~/controles/general/textoAvanzado.ascx" TagName="textoAvanzado_0" TagPrefix="uc" %>
<asp:Label ID="lbl_observaciones" runat="server" />
<asp:Label ID="Label9" runat="server" />
<uc:textoAvanzado_0 ID="txt_observaciones" runat="server" />
<samtags:BotonImagen ID="btiGuardar" runat="server" ImageUrl="~/images/botones/btiguardar.gif" ToolTip="btiGuardar" />
