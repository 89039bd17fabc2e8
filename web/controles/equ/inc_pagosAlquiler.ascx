<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_inc_pagosAlquiler" %>
<%-- Pestaña de pagos del alquiler (012): filtro, editar, eliminar, detallar y pagar. --%>
<asp:RadioButtonList ID="rbl_filtro" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" />
<asp:Label ID="lbl_desde" runat="server" CssClass="lbl" />
<samtags:FechaAvanzada ID="fec_desde" runat="server" />
<samtags:BotonImagen ID="imb_buscar" runat="server" ImageUrl="~/img/buscar.svg" ToolTip="Buscar" CausesValidation="false" Width="20px" />
<div class="barraPestana">
    <samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/images/botones/editar.gif" ToolTip="Editar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Eliminar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/images/botones/actualizar.gif" ToolTip="Actualizar" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_detallarPago" runat="server" ImageUrl="~/images/botones/detalle.gif" ToolTip="Detalle del pago" CausesValidation="false" />
    <samtags:BotonImagen ID="bti_pagar" runat="server" ImageUrl="~/images/botones/pagar.gif" ToolTip="Registrar pago" CausesValidation="false" />
</div>
<samtags:Grilla ID="gri_pagos" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
