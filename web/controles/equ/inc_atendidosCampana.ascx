<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.forms_equ_inc_atendidosCampana" %>
<%-- Pestaña de la campaña (012): los equipos de los modelos de su lista de tareas. --%>
<samtags:Grilla ID="griEquipos" runat="server" />
