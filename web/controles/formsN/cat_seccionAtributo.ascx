<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_cat_seccionAtributo" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<!-- #include file="../formularios/cat_seccionAtributo.inc" -->
