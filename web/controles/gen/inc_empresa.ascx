<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gen_inc_empresa" %>
<%-- Pestaña de empresas (013): el árbol de empresas; agregar una hija, editar, o eliminar una hoja pasando sus registros a una hermana. --%>
<samtags:BotonImagen ID="btn_agregar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Agregar" CausesValidation="false" />
<samtags:BotonImagen ID="btn_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" CausesValidation="false" />
<asp:Label ID="lbl_numEmpresas" runat="server" CssClass="vld" />
<samtags:ArbolSeleccion ID="trv" runat="server" ShowLines="true" />
<asp:Panel ID="pan_formulario" runat="server">
    <asp:Label ID="lblEstado" runat="server" CssClass="lbl_nota" />
    <table class="tbl_general">
        <tr><td class="td_tituloCampo"><asp:Label ID="lbl_empresa" runat="server" CssClass="lbl" /></td>
            <td class="td_campo"><asp:TextBox ID="txt_empresa" runat="server" />
                <asp:RequiredFieldValidator ID="rfv_empresa" runat="server" ControlToValidate="txt_empresa" ErrorMessage="Escriba el nombre de la empresa" Text="*" ValidationGroup="empresa" /></td></tr>
        <tr><td class="td_tituloCampo"><asp:Label ID="lbl_empresa_codigo" runat="server" CssClass="lbl" /></td>
            <td class="td_campo"><asp:TextBox ID="txt_empresa_codigo" runat="server" /></td></tr>
        <tr id="tr_hermano_1" runat="server"><td colspan="2"><asp:Label ID="lbl_seleccioneHermano" runat="server" CssClass="lbl" /></td></tr>
        <tr id="tr_hermano" runat="server"><td colspan="2"><samtags:BusquedaAvanzada ID="bus_hermano" runat="server" a_str_tabla="gen_empresa" a_bol_postBack="false" /></td></tr>
    </table>
    <samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" Width="24px" ValidationGroup="empresa" />
    <asp:ValidationSummary ID="vls_empresa" runat="server" ValidationGroup="empresa" />
</asp:Panel>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
