<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.interfaces_telrezo_invMina" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="pop_inv" runat="server" />
    <samtags:BotonImagen ID="bti_sincronizar" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Sincronizar existencias" CausesValidation="false" />
    <table>
        <tr><td>Bodega</td><td><asp:DropDownList ID="drp_bodega" runat="server" /></td>
            <td>Referencia</td><td><asp:TextBox ID="txt_producto" runat="server" />
                <asp:RequiredFieldValidator ID="rfv_producto" runat="server" ControlToValidate="txt_producto" ValidationGroup="buscar" CssClass="vld" Text="*" /></td>
            <td><samtags:BotonImagen ID="bti_BuscarReferencia" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" ValidationGroup="buscar" /></td></tr>
    </table>
    <asp:GridView ID="grv_referencias" runat="server" AutoGenerateColumns="true" AutoGenerateSelectButton="true" CssClass="grilla" />
    <asp:GridView ID="grv_bodegas" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
</asp:Content>
