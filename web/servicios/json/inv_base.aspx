<%@ Page Language="VB" AutoEventWireup="false" Inherits="servicios_json_inv_base" %>
<html><body><form id="form1" runat="server"></form></body></html>
