<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gas_inc_detalleGasto" %>
<%-- Pestaña de los detalles del gasto (011): agregar y editar en ventana, eliminar y actualizar. --%>
<div class="barraPestana">
    <samtags:BotonImagen ID="bti_agregar" runat="server" ImageUrl="~/images/botones/nuevo.gif" ToolTip="Agregar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/images/botones/editar.gif" ToolTip="Editar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Eliminar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/images/botones/actualizar.gif" ToolTip="Actualizar" CausesValidation="false" />
</div>
<samtags:Grilla ID="gri_detalle" runat="server" />
