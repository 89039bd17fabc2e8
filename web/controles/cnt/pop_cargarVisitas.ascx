<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_pop_cargarVisitas" %>
<%-- Cargar visitas fijas desde un CSV (027, formNuevo t=cgv): contrato_numero, equipo_serial, fecha. --%>
<asp:Label ID="lbl_archivo" runat="server" CssClass="lbl" Text="Archivo CSV (contrato_numero;equipo_serial;fecha dd/mm/aaaa):" />
<asp:FileUpload ID="fup_archivo" runat="server" />
<samtags:BotonImagen ID="bti_cargar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Cargar" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
