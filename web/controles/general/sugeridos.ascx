<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_general_sugeridos" %>
<%-- Sugeridos (038): elementos pendientes de un tipo de documento para descartar o llevar a un documento nuevo o existente. --%>
<div class="sugeridos">
    <asp:Label ID="lblDocumentos" runat="server" CssClass="lbl_titulo" />
    <asp:GridView ID="grvDocumentos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
        <Columns>
            <asp:TemplateField>
                <HeaderTemplate>
                    <asp:CheckBox ID="chb_seleccionarElim" runat="server" />
                    <asp:Label ID="lbl_tituloEliminar" runat="server" />
                </HeaderTemplate>
                <ItemTemplate>
                    <asp:CheckBox ID="chb_seleccionarElim" runat="server" />
                    <asp:Label ID="lblIdElim" runat="server" Text='<%# Eval("id") %>' Visible="false" />
                </ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField>
                <HeaderTemplate>
                    <asp:CheckBox ID="chb_seleccionar" runat="server" />
                    <asp:Label ID="lbl_tituloAgregar" runat="server" />
                </HeaderTemplate>
                <ItemTemplate>
                    <asp:CheckBox ID="chb_seleccionar" runat="server" />
                    <asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Visible="false" />
                    <asp:Label ID="lblIdOT" runat="server" Text='<%# Eval("id_documento") %>' Visible="false" />
                    <asp:Label ID="lblIdCatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Visible="false" />
                </ItemTemplate>
            </asp:TemplateField>
            <asp:BoundField DataField="cat_catalogo_catalogo" HeaderText="Elemento" />
            <asp:BoundField DataField="cantidad" HeaderText="Cantidad" DataFormatString="{0:0.##}" />
            <asp:BoundField DataField="subtipoCatalogo" HeaderText="Tipo" />
            <asp:TemplateField>
                <HeaderTemplate><asp:Label ID="lbl_tituloDocumentoOrigen" runat="server" /></HeaderTemplate>
                <ItemTemplate>
                    <asp:Label ID="lbl_documentoOrigen" runat="server" Text='<%# Convert.ToString(Eval("documentoOrigen")) %>' />
                    <asp:ImageButton ID="imb_reporteTecnico" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Técnicos" OnClientClick="return false;" />
                </ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Documentos">
                <ItemTemplate><asp:Literal ID="ltl_documentos" runat="server" Text='<%# Convert.ToString(Eval("documentos")) %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Imprimir">
                <ItemTemplate>
                    <asp:Literal ID="ltl_imprimir" runat="server" Text='<%# If(CStr(Eval("link_imprimir")) = "", "", "<a href=""#"" onclick=""" & HttpUtility.HtmlAttributeEncode(CStr(Eval("link_imprimir"))) & """>Imprimir</a>") %>' />
                    <asp:Literal ID="ltl_imprimirConFirma" runat="server" Text='<%# If(CStr(Eval("link_imprimirConFirma")) = "", "", "<a href=""#"" onclick=""" & HttpUtility.HtmlAttributeEncode(CStr(Eval("link_imprimirConFirma"))) & """>Imprimir firmado</a>") %>' />
                    <asp:Label ID="lbl_firma" runat="server" Text="Firmado" Visible='<%# Convert.ToString(Eval("link_firma")) = "True" %>' />
                </ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:Label ID="lbl_subtipoDocumento" runat="server" CssClass="lbl" />
    <asp:DropDownList ID="drp_subtipoDocumento" runat="server" />
    <asp:RequiredFieldValidator ID="rfv_subtipoDocumento" runat="server" ControlToValidate="drp_subtipoDocumento" Text="*" CssClass="vld" />
    <asp:Label ID="lblDocCreado" runat="server" CssClass="lbl" />
    <asp:Label ID="lblNoDoc" runat="server" CssClass="lbl" />
</div>
