<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_opciones" %>
<%-- Opciones de un atributo de lista: nueva, editar, eliminar, actualizar e importar dependientes. --%>
<samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" />
<samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_importarOpcionAtributoDependiente" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar opciones dependientes" ToolTip="Importar opciones dependientes" CausesValidation="false" />
<samtags:Grilla ID="gri_opcionAtributo" runat="server" />
