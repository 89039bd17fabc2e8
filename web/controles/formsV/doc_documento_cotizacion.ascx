<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.formularioGenerico" %>
