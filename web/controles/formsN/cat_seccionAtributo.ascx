<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_cat_seccionAtributo" %>
<%@ Register Src="~/controles/general/bocadillo.ascx" TagName="bocadillo" TagPrefix="uc1" %>
<asp:Panel ID="pan_formulario" runat="server" DefaultButton="imbGuardar">
<asp:HiddenField ID="hddEstadoFormulario" runat="server" />
<asp:Label ID="lbl_estadoFormulario" runat="server" CssClass="lbl" />
<asp:CheckBox ID="chb_ayudaCampo" runat="server" AutoPostBack="true" Text="Ayuda" />
<ajaxToolkit:ToggleButtonExtender ID="ToggleButtonExtender1" runat="server" TargetControlID="chb_ayudaCampo" />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_seccionAtributo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_seccionAtributo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_seccionAtributo" runat="server" ControlToValidate="txt_seccionAtributo" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_seccionAtributo_codigo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_seccionAtributo_codigo" runat="server" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_orden" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:Label ID="lbl_orden_busDesde" runat="server" CssClass="lbl" Visible="false" />
            <asp:Label ID="lbl_orden_busA" runat="server" CssClass="lbl" Visible="false" />
            <asp:TextBox ID="txt_orden" runat="server" />
            <asp:TextBox ID="txt_orden_bus" runat="server" Visible="false" />
            <asp:RequiredFieldValidator ID="rfv_orden" runat="server" ControlToValidate="txt_orden" ValidationGroup="form" CssClass="vld" Text="*" ErrorMessage="*" />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden" runat="server" TargetControlID="txt_orden" FilterType="Custom, Numbers" ValidChars=",." />
            <ajaxToolkit:FilteredTextBoxExtender ID="ftb_orden_bus" runat="server" TargetControlID="txt_orden_bus" FilterType="Custom, Numbers" ValidChars=",." /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_idusoSeccionAtributo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_idUsoSeccionAtributo" runat="server" a_str_tabla="cat_usoSeccionAtributo" a_bol_postBack="false" /></td></tr>
</table>
<asp:ValidationSummary ID="vlsFormulario" runat="server" ValidationGroup="form" CssClass="vld" />
<samtags:BotonImagen ID="imbGuardar" runat="server" ImageUrl="~/images/botones/guardar.gif" ValidationGroup="form" />
<uc1:bocadillo ID="Bocadillo" runat="server" />
</asp:Panel>
