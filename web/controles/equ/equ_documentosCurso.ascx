<%@ Control Language="VB" AutoEventWireup="false" Inherits="controles_equ_equ_documentosCurso" %>
<%-- Documentos en curso del equipo elegido (la grilla la arma la clase). --%>
