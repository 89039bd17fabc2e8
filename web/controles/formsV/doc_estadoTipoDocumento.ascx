<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_doc_estadoTipoDocumento" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<!-- #include file="../formularios/doc_estadoTipoDocumento.inc" -->
