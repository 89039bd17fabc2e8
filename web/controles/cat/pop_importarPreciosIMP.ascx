<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_importarPreciosIMP" %>
<%@ Register Src="~/controles/fenvovel/busquedaAvanzada.ascx" TagName="BusquedaAvanzada" TagPrefix="uc" %>
<%-- Importar precios (009): archivo y hoja, columnas del archivo para cada dato, lista de precios y registro. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_hoja" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:FileUpload ID="ful_archivo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_hoja_1" runat="server" ControlToValidate="ful_archivo" CssClass="vld" Text="*" ValidationGroup="archivo" />
            <asp:TextBox ID="txt_hoja" runat="server" Width="150px" />
            <asp:RequiredFieldValidator ID="rfv_hoja_2" runat="server" ControlToValidate="txt_hoja" CssClass="vld" Text="*" ValidationGroup="archivo" Enabled="false" />
            <samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Cargar" ValidationGroup="archivo" Width="20px" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_catalogo_codigo" runat="server" CssClass="lbl" Text="Código de inventario:" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_catalogo_codigo" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_catalogo_codigo" runat="server" ControlToValidate="drp_catalogo_codigo" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_precioVenta" runat="server" CssClass="lbl" Text="Precio de venta:" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_precioVenta" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_precioVenta" runat="server" ControlToValidate="drp_precioVenta" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_impuesto" runat="server" CssClass="lbl" Text="Impuesto:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_impuesto" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_unidad" runat="server" CssClass="lbl" Text="Unidad:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_unidad" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_costear" runat="server" CssClass="lbl" Text="Bloquear costeo:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_costear" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_listaPrecio" runat="server" CssClass="lbl" Text="Lista de precios:" /></td>
        <td class="td_campo"><uc:BusquedaAvanzada ID="bus_listaPrecio" runat="server" a_str_tabla="cat_listaPrecio" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar" ValidationGroup="cargue" Width="24px" />
<asp:TextBox ID="txtLog" runat="server" TextMode="MultiLine" Rows="6" Width="100%" ReadOnly="true" />
<asp:HyperLink ID="hprLog" runat="server" Target="_blank" Text="Ver registro" />
