<%@ Control Language="VB" AutoEventWireup="false" %>
<%-- Editar un bloque del tablero de programación: el generador de disponibilidades con el id del bloque (su grupo). --%>
<%@ Register Src="~/controles/ort/pop_generaDisponibilidad.ascx" TagName="GeneraDisponibilidad" TagPrefix="ort" %>
<ort:GeneraDisponibilidad ID="pop_generaDisponibilidad" runat="server" />
