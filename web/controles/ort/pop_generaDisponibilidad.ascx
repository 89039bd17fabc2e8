<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_pop_generaDisponibilidad" %>
<%@ Register Src="~/controles/ort/ort_actividadesProgramadas.ascx" TagName="ActividadesProgramadas" TagPrefix="ort" %>
<table class="tbl_generaDisponibilidad">
    <tr><td colspan="2">
        <asp:RadioButtonList ID="rblTipo" runat="server" RepeatDirection="Horizontal">
            <asp:ListItem Value="1" Text="Disponible" Selected="True" />
            <asp:ListItem Value="2" Text="No disponible" />
            <asp:ListItem Value="3" Text="OT" />
        </asp:RadioButtonList></td></tr>
    <tr><td><asp:Label ID="Label1" runat="server" Text="Fecha inicial" /></td><td><samtags:FechaAvanzada ID="fecFechaIni" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label2" runat="server" Text="Fecha final" /></td><td><samtags:FechaAvanzada ID="fecFechaFin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label3" runat="server" Text="Hora inicial" /></td><td><samtags:FechaAvanzada ID="fecHoraIni" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label4" runat="server" Text="Hora final" /></td><td><samtags:FechaAvanzada ID="fecHoraFin" runat="server" /></td></tr>
    <tr><td><asp:Label ID="Label5" runat="server" Text="Días" /></td><td><asp:CheckBoxList ID="cblDiasSemana" runat="server" RepeatDirection="Horizontal" /></td></tr>
    <tr><td><asp:Label ID="Label6" runat="server" Text="Cada (semanas)" /></td><td>
        <asp:TextBox ID="txtPeriodo" runat="server" Text="1" Width="40px" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtPeriodo" ValidationGroup="disponibilidad" CssClass="vld" Text="*" />
        <asp:RangeValidator ID="RangeValidator1" runat="server" ControlToValidate="txtPeriodo" Type="Integer" MinimumValue="1" MaximumValue="52" ValidationGroup="disponibilidad" CssClass="vld" /></td></tr>
    <tr id="tr_motivo" runat="server"><td><asp:Label ID="Label7" runat="server" Text="Motivo" /></td><td><asp:TextBox ID="txt_motivo" runat="server" Width="250px" /></td></tr>
    <tr><td><asp:Label ID="Label9" runat="server" Text="Comentario" /></td><td><asp:TextBox ID="txt_comentario" runat="server" TextMode="MultiLine" Rows="2" Width="250px" /></td></tr>
    <tr><td><asp:Label ID="Label8" runat="server" Text="Técnicos" /></td><td><samtags:BusquedaAvanzadaMultiple ID="busTecnicos" runat="server" a_str_tabla="seg_usuario" a_str_campo="nombre" /></td></tr>
</table>
<ort:ActividadesProgramadas ID="ort_activida" runat="server" />
<samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/images/botones/aceptar.gif" ToolTip="Aceptar" ValidationGroup="disponibilidad" />
<samtags:BotonImagen ID="btiQuitar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Quitar el grupo" CausesValidation="false" />
<asp:Label ID="lblMensaje" runat="server" CssClass="lbl_error" />
<asp:GridView ID="grd_cruces" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:BoundField DataField="Nombre" />
        <asp:BoundField DataField="Hora de Cruce" />
        <asp:BoundField DataField="Motivo" />
    </Columns>
</asp:GridView>
