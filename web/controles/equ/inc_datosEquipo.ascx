<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_inc_datosEquipo" %>
<%@ Register TagPrefix="obt" Namespace="obtetor" Assembly="obtetor" %>
<%-- Pestaña de datos del equipo (012): sus atributos y compartir atributos. --%>
<samtags:BotonImagen ID="bti_importar" runat="server" ImageUrl="~/images/botones/compartir.gif" ToolTip="Compartir atributos" CausesValidation="false" />
<obt:controles_general_atributos ID="atri_atributos" runat="server" />
