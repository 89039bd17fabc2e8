<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_ort_actividadesProgramadas" %>
<asp:Label ID="lbl_nueActividad" runat="server" />
<asp:LinkButton ID="bti_actualizar" runat="server" />
<asp:TreeView ID="trv_items" runat="server" />
<asp:HiddenField ID="hdd_actividadDefectoID" runat="server" />
<asp:Label ID="lbl_actividadDefecto" runat="server" />
<div id="Div1" runat="server"></div>
