<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_rdlReporte" %>
<%-- formNuevo t=rdlReporte&id= (015): el .rdlc del reporte y sus subreportes, para bajarlos o reemplazarlos. --%>
<table class="tbl_general">
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_rdl" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:HyperLink ID="hyp_rdl" runat="server" Target="_blank" /></td>
    </tr>
    <tr>
        <td class="td_tituloCampo"><asp:Label ID="lbl_nuevoRdl" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:FileUpload ID="flu_nuevoRdl" runat="server" /></td>
    </tr>
</table>
<asp:GridView ID="grd_subreportes" runat="server" AutoGenerateColumns="false" CssClass="grilla" Visible="false">
    <Columns>
        <asp:BoundField DataField="lbl" />
        <asp:TemplateField>
            <ItemTemplate>
                <asp:HyperLink ID="hyp_subRdl" runat="server" Target="_blank" NavigateUrl='<%# Eval("ctrl") %>' Text='<%# Eval("txt") %>' Visible='<%# CBool(Eval("link")) %>' />
                <asp:FileUpload ID="flu_nuevoSubRdl" runat="server" Visible='<%# Not CBool(Eval("link")) %>' />
                <asp:HiddenField ID="hdd_txt" runat="server" Value='<%# Eval("txt") %>' />
            </ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="vld" />
