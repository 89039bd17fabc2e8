<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_documento_ot" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<%@ Register Src="~/controles/equ/equ_documentosCurso.ascx" TagName="documentosCurso" TagPrefix="uc1" %>
<!-- #include file="../formularios/doc_documento_ot.inc" -->
