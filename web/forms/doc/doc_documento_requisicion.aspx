<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioDocumento" %>
