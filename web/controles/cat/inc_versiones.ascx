<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_versiones" %>
<%-- Versiones del modelo: nueva, editar, compartir, eliminar, sus equipos y actualizar. --%>
<samtags:BotonImagen ID="btnNuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" />
<samtags:BotonImagen ID="btn_editar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" />
<samtags:BotonImagen ID="btiCompartir" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Compartir" ToolTip="Compartir" CausesValidation="false" />
<samtags:BotonImagen ID="btnEliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" />
<samtags:BotonImagen ID="btn_equipos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Equipos" ToolTip="Equipos" CausesValidation="false" />
<samtags:BotonImagen ID="btiActualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" />
<samtags:Grilla ID="grd_version" runat="server" />
