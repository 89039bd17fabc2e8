<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_atributosModelo" %>
<%-- Atributos del modelo: árbol de secciones con sus atributos (variable o característica) que se marcan; configuración y valores por defecto en el popup. --%>
<samtags:BotonImagen ID="bti_configurarAtributos" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Configurar atributos" ToolTip="Configurar atributos" CausesValidation="false" />
<samtags:BotonImagen ID="bti_valoresDefecto" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Valores por defecto" ToolTip="Valores por defecto" CausesValidation="false" />
<asp:TreeView ID="trv_atributos" runat="server" ShowCheckBoxes="Leaf" EnableClientScript="false" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
