<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_modelosTempario" %>
<%-- Modelos de equipo del tempario (025): agregar (por familia), quitar, configurar versiones e importar. --%>
<table class="tbl_general">
    <tr>
        <td><asp:Label ID="lbl_familia" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzada ID="bus_arbolFamilia" runat="server" a_str_tabla="gen_familia" /></td>
        <td><asp:Label ID="lbl_modelos" runat="server" CssClass="lbl" /></td>
        <td><samtags:BusquedaAvanzadaMultiple ID="bum_modelos" runat="server" a_str_tabla="cat_catalogo_equipo" a_bol_postBack="true" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="btnEliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Quitar" ToolTip="Quitar" CausesValidation="false" />
<samtags:BotonImagen ID="btn_configurar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Configurar" ToolTip="Configurar" CausesValidation="false" />
<asp:ImageButton ID="btn_importar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar" ToolTip="Importar" CausesValidation="false" />
<samtags:Grilla ID="grd_modelo" runat="server" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
