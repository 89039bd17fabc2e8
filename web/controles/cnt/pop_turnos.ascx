<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_pop_turnos" %>
<%-- Turno de producción del equipo (016): inicio y cierre con sus horómetros. --%>
<script type="text/javascript" src='<%= ResolveUrl("~/js/Contrato/contrato.js") %>'></script>
<asp:Panel ID="Pabnel1" runat="server">
    <asp:CheckBox ID="chb_guardarTurno" runat="server" />
    <table class="tbl_general">
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_inicio" runat="server" CssClass="lbl" /></td>
            <td><samtags:FechaAvanzada ID="fecFecha" runat="server" /></td>
            <td><asp:Label ID="Label2" runat="server" CssClass="lbl" Text="Horómetro:" /></td>
            <td>
                <asp:TextBox ID="txtNuevoHorometro" runat="server" CssClass="txt_numero" />
                <asp:RequiredFieldValidator ID="rfv_horometro" runat="server" ControlToValidate="txtNuevoHorometro" CssClass="vld" Text="*" ValidationGroup="turno" />
                <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" TargetControlID="txtNuevoHorometro" FilterType="Custom, Numbers" />
                <asp:TextBox ID="Label1" runat="server" Visible="false" />
                <asp:Label ID="Label3" runat="server" />
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_fin" runat="server" CssClass="lbl" /></td>
            <td><samtags:FechaAvanzada ID="fecFecha_f" runat="server" /></td>
            <td><asp:Label ID="Label2_f" runat="server" CssClass="lbl" Text="Horómetro:" /></td>
            <td>
                <asp:TextBox ID="txtNuevoHorometro_f" runat="server" CssClass="txt_numero" />
                <asp:RequiredFieldValidator ID="rfv_horometro_f" runat="server" ControlToValidate="txtNuevoHorometro_f" CssClass="vld" Text="*" ValidationGroup="turno" />
                <ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro_f" runat="server" TargetControlID="txtNuevoHorometro_f" FilterType="Custom, Numbers" />
                <asp:Label ID="Label3_f" runat="server" />
            </td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_horasTotales" runat="server" CssClass="lbl" /></td>
            <td colspan="3"><asp:TextBox ID="txt_horasTotales" runat="server" CssClass="txt_numero" /></td>
        </tr>
        <tr>
            <td class="td_tituloCampo"><asp:Label ID="lbl_notas" runat="server" CssClass="lbl" Visible="false" /></td>
            <td colspan="3"><asp:TextBox ID="txt_notas" runat="server" CssClass="txt_formulario" Visible="false" /></td>
        </tr>
    </table>
    <asp:HiddenField ID="hdd_id_turnoIni" runat="server" />
    <asp:HiddenField ID="hdd_id_turnoFin" runat="server" />
    <samtags:BotonImagen ID="btiEliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" AlternateText="Eliminar" CausesValidation="false" />
    <samtags:BotonImagen ID="btiAceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Guardar" ValidationGroup="turno" />
    <asp:Label ID="lblmensaje" runat="server" CssClass="lbl_mensaje" />
</asp:Panel>
