<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_resumen" %>
<%-- Resumen sin datos: el aviso de grilla vacía. --%>
