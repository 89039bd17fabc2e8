<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_supercedido" %>
<%-- Reemplazos de tipo 2: los que supercede este repuesto y los que lo superceden, cada uno con nuevo y editar (cat_reemplazo). --%>
<asp:Label ID="lbl_supercedido" runat="server" CssClass="lbl" Text="Supercedido por" />
<samtags:BotonImagen ID="bti_nuevo_supercedido" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" />
<samtags:BotonImagen ID="bti_editar_supercedido" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" />
<samtags:Grilla ID="gri_supercedidos" runat="server" />
<asp:Label ID="lbl_supercede" runat="server" CssClass="lbl" Text="Supercede a" />
<samtags:BotonImagen ID="bti_nuevo_supercede" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" />
<samtags:BotonImagen ID="bti_editar_supercede" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" />
<samtags:Grilla ID="gri_supercede" runat="server" />
