<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.interfaces_servicio_reporte" %>
