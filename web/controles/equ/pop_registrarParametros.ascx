<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_registrarParametros" %>
<%@ Register Src="~/controles/ort/ort_variables.ascx" TagName="ort_variables" TagPrefix="uc" %>
<%-- Registrar parámetros del equipo (012): las variables y el horómetro de 010 ort_variables, sin orden de trabajo. --%>
<uc:ort_variables ID="ort_variables1" runat="server" />
