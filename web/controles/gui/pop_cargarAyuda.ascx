<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_gui_pop_cargarAyuda" %>
<table class="tbl_general">
    <tr id="trCargar" runat="server">
        <td class="td_tituloCampo"><asp:Label ID="Label1" runat="server" CssClass="lbl" /></td>
        <td class="td_campo">
            <asp:FileUpload ID="fulNuevoArchivo" runat="server" />
            <samtags:BotonImagen ID="ibtAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Cargar" Width="20px" />
        </td>
    </tr>
</table>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
<asp:GridView ID="grvArchivos" runat="server" AutoGenerateColumns="false" CssClass="grilla" ShowHeader="false">
    <Columns>
        <asp:HyperLinkField DataTextField="archivo" DataNavigateUrlFields="ruta" Target="_blank" />
        <asp:BoundField DataField="fecha" />
    </Columns>
</asp:GridView>
