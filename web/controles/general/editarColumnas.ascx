<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_editarColumnas" %>
<%-- formNuevo t=col&nc=<tabla>: columnas de la grilla de la tabla (marcar y ordenar). --%>
<asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
<asp:GridView ID="grv_columnas" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField HeaderText="Ver">
            <ItemTemplate>
                <asp:CheckBox ID="chb_ver" runat="server" Checked='<%# Eval("ver") %>' />
                <asp:HiddenField ID="hdd_columna" runat="server" Value='<%# Eval("columna") %>' />
            </ItemTemplate>
        </asp:TemplateField>
        <asp:BoundField DataField="nombre" HeaderText="Columna" />
        <asp:TemplateField HeaderText="Orden">
            <ItemTemplate><asp:TextBox ID="txt_orden" runat="server" Text='<%# Eval("orden") %>' Width="40px" /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
