<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_pop_segundaClave" %>
<asp:Label ID="lbl_clave" runat="server" CssClass="lbl" Text="Segunda contraseña" />
<asp:TextBox ID="txt_clave" runat="server" TextMode="Password" CssClass="txt_formulario" />
<asp:RequiredFieldValidator ID="rfv_clave" runat="server" ControlToValidate="txt_clave" CssClass="vld" ErrorMessage="Escriba la segunda contraseña." ValidationGroup="segundaClave">*</asp:RequiredFieldValidator>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ValidationGroup="segundaClave" Width="20px" />
<asp:ValidationSummary ID="vlsFormulario" runat="server" CssClass="vlsApp" ValidationGroup="segundaClave" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
