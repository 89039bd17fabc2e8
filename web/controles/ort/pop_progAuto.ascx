<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_progAuto" %>
<table class="tbl_progAuto">
    <tr><td><asp:Label ID="Label2" runat="server" Text="OT" /></td><td><samtags:BusquedaAvanzadaMultiple ID="busOts" runat="server" a_str_tabla="doc_documento_ot" a_str_campo="doc_documento_ot_prefijo,doc_documento_ot_documento_numero" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="Técnico" /></td><td><samtags:BusquedaAvanzada ID="busTecnico" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" a_str_filtros="habilitado=1 and seg_cargo_esTecnico=1" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server" Text="Duración (horas)" /></td><td>
        <asp:TextBox ID="txtDuracion" runat="server" Width="50px" onkeypress="javascript: return pulsaNumero(event,this.id,false,true,',')" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtDuracion" ValidationGroup="progAuto" CssClass="vld" Text="*" />
        <asp:CheckBox ID="chkDuracionPorOT" runat="server" Visible="false" /></td></tr>
    <tr><td><asp:Label ID="Label5" runat="server" Text="Desde" /></td><td><samtags:FechaAvanzada ID="fecDesde" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" Text="Hasta" /></td><td><samtags:FechaAvanzada ID="fecHasta" runat="server" />
        <asp:CheckBox ID="chkFechaLimitePorOt" runat="server" Visible="false" /></td></tr>
</table>
<samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="Programar" ValidationGroup="progAuto" OnClick="imbAceptar_Click" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
<asp:GridView ID="grd_cruces" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:BoundField DataField="Nombre" />
        <asp:BoundField DataField="Hora de Cruce" />
        <asp:BoundField DataField="Motivo" />
    </Columns>
</asp:GridView>
