<%@ Page Language="VB" AutoEventWireup="false" Inherits="obtetor.forms_doc_doc_documento_alquiler" %>
