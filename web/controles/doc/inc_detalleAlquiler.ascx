<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_inc_detalleAlquiler" %>
