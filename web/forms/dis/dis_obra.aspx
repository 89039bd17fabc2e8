<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.frm_tabla" EnableEventValidation="false" %>
