<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_devolver" %>
<%-- Devolver los equipos de un préstamo (012): fecha, sucursal y lecturas de horómetro. --%>
<asp:Label ID="lbl_fechaPrestamo_ff" runat="server" CssClass="lbl" /><br />
<asp:Label ID="lbl_fechaCompromiso_ff" runat="server" CssClass="lbl" />
<asp:GridView ID="grd_horometro" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:CheckBox ID="chb_habilitar" runat="server" /><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display: none" /></ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:TemplateField HeaderText="Horómetro">
            <ItemTemplate>
                <asp:TextBox ID="txt_horometro" runat="server" Width="80px" Text='<%# Eval("horometro") %>' Enabled='<%# Eval("manejaHorometro") %>' />
                <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" TargetControlID="txt_horometro" FilterType="Numbers, Custom" />
            </ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Fecha" /></td>
        <td class="td_campo"><samtags:FechaAvanzada ID="fec_fecha" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl2" runat="server" CssClass="lbl" Text="Sucursal" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" Width="20px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
