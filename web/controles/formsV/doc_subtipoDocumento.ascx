<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_subtipoDocumento" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<!-- #include file="../formularios/doc_subtipoDocumento.inc" -->
