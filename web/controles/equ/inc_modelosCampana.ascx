<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.forms_equ_inc_modelosCampana" %>
<%@ Register Src="~/controles/cat/inc_modelosTempario.ascx" TagName="inc_modelosTempario" TagPrefix="uc" %>
<%-- Pestaña de la campaña (012): los modelos de su lista de tareas, con 025 inc_modelosTempario. --%>
<uc:inc_modelosTempario ID="inc_modelosTempario" runat="server" />
