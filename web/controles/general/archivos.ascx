<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_archivos" %>
<div class="archivos">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
    <asp:GridView ID="grd_archivos" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="-">
        <Columns>
            <asp:TemplateField>
                <ItemTemplate>
                    <asp:HyperLink ID="hpl_archivo" runat="server" Text='<%# Eval("nombre") %>' NavigateUrl='<%# Eval("url") %>' Target="_blank" Visible='<%# CStr(Eval("url")) <> "" %>' />
                    <asp:LinkButton ID="lnk_descargar" runat="server" Text='<%# Eval("nombre") %>' CommandName="descargar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" Visible='<%# CStr(Eval("url")) = "" %>' />
                </ItemTemplate>
            </asp:TemplateField>
            <asp:BoundField DataField="fecha" />
            <asp:TemplateField>
                <ItemTemplate>
                    <asp:LinkButton ID="lnk_eliminar" runat="server" Text="Eliminar" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" OnClientClick="return confirm('¿Eliminar el archivo?');" />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:Panel ID="pnl_subir" runat="server">
        <asp:FileUpload ID="ful_archivo" runat="server" />
        <asp:Button ID="btn_subir" runat="server" Text="Subir" CausesValidation="false" />
    </asp:Panel>
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
</div>
