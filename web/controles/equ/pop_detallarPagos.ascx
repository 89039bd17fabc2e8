<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_detallarPagos" %>
