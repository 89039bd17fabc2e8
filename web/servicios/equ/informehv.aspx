<%@ Page Language="VB" AutoEventWireup="false" Inherits="servicios_equ_informehv" %>
<html><body><form id="form1" runat="server"></form></body></html>
