<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_inc_buscarEquipos" %>
<%-- Equipos de la visita del contrato (027): búsqueda y elección. --%>
<asp:TextBox ID="txt_buscar" runat="server" CssClass="txt_formulario" />
<samtags:BotonImagen ID="bti_buscar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" />
<asp:GridView ID="grd_equipos" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false" DataKeyNames="id">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_elegido" runat="server" Checked='<%# Eval("elegido") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:BoundField DataField="equipo_serial" HeaderText="Serial" />
        <asp:BoundField DataField="modelo" HeaderText="Modelo" />
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_atras" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Atrás" CausesValidation="false" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Siguiente" CausesValidation="false" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
