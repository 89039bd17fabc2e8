<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_ter_sucursal" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<!-- #include file="../formularios/ter_sucursal.inc" -->
