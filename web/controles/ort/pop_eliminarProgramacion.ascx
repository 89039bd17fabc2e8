<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_eliminarProgramacion" %>
<asp:CheckBoxList ID="cbl_programaciones" runat="server" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Eliminar" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
