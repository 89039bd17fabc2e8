<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_importarSaldosIni" %>
<%-- formNuevo t=sal (024): saldos iniciales por bodega desde un archivo. --%>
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
        <td class="td_tituloCampo"><asp:Label ID="lbl_costo" runat="server" CssClass="lbl" Text="Costo:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_costo" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_existencia" runat="server" CssClass="lbl" Text="Existencia:" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_existencia" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_existencia" runat="server" ControlToValidate="drp_existencia" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_existenciaMin" runat="server" CssClass="lbl" Text="Existencia mínima:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_existenciaMin" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_existenciaMax" runat="server" CssClass="lbl" Text="Existencia máxima:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_existenciaMax" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_localizacion" runat="server" CssClass="lbl" Text="Localización:" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_localizacion" runat="server" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_bodega" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:DropDownList ID="drp_bodega" runat="server" /></td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar" ValidationGroup="cargue" Width="24px" />
<asp:TextBox ID="txtLog" runat="server" TextMode="MultiLine" Rows="6" Width="100%" ReadOnly="true" />
<asp:HyperLink ID="hprLog" runat="server" Target="_blank" Text="Ver registro" />
