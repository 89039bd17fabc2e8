<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gas_inc_cargarDetalleGastos" %>
<%-- formNuevo t=gas (011): detalle de gastos de las OT desde un archivo (plantilla y lista de "otros" para bajar). --%>
<asp:LinkButton ID="lnk_plantilla" runat="server" CausesValidation="false" />
<asp:LinkButton ID="lnk_otro" runat="server" CausesValidation="false" />
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_hoja" runat="server" CssClass="lbl" Text="Nombre de la hoja:" /></td>
        <td class="td_campo">
            <asp:FileUpload ID="ful_archivo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" ControlToValidate="ful_archivo" CssClass="vld" Text="*" ValidationGroup="archivo" />
            <asp:TextBox ID="txt_hoja" runat="server" Width="150px" />
            <asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" ControlToValidate="txt_hoja" CssClass="vld" Text="*" ValidationGroup="archivo" Enabled="false" />
            <samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Cargar" ValidationGroup="archivo" Width="20px" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_fecha" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_fecha" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_fecha" runat="server" ControlToValidate="drp_fecha" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_gasto" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_gasto" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_catalogo" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_catalogo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_catalogo" runat="server" ControlToValidate="drp_catalogo" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_cantidad" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_cantidad" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_detalle" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_detalle" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_valor" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_valor" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_ot" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_ot" runat="server" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar" ValidationGroup="cargue" Width="24px" />
<asp:TextBox ID="txtLog" runat="server" TextMode="MultiLine" Rows="6" Width="100%" ReadOnly="true" />
<asp:HyperLink ID="hprLog" runat="server" Target="_blank" />
