<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_importarHorometro" %>
<%-- formNuevo t=hor (012): lecturas de horómetro por serial de equipo desde un archivo. --%>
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
        <td class="td_tituloCampo"><asp:Label ID="lbl_serial" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_serial" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_serial" runat="server" ControlToValidate="drp_serial" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_horometro" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_horometro" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_horometro" runat="server" ControlToValidate="drp_horometro" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_fechaLectura" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:DropDownList ID="drp_fechaLectura" runat="server" />
            <asp:RequiredFieldValidator ID="rfv_fechaLectura" runat="server" ControlToValidate="drp_fechaLectura" CssClass="vld" Text="*" ValidationGroup="cargue" />
        </td>
    </tr>
</table>
<samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Importar" ValidationGroup="cargue" Width="24px" />
<asp:TextBox ID="txtLog" runat="server" TextMode="MultiLine" Rows="6" Width="100%" ReadOnly="true" />
<asp:HyperLink ID="hprLog" runat="server" Target="_blank" />
