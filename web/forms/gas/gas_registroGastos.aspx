<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_gas_gas_registroGastos" Title="Registro de gastos" %>
<%-- Registro de gastos (020): los ítems del tipo de gasto con cantidad y valor por fecha, las órdenes de trabajo, el total y legalizar. --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lblTitulo" runat="server" CssClass="lbl_tituloPagina" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <asp:UpdatePanel ID="udp_panel" runat="server">
        <ContentTemplate>
            <asp:Panel ID="Panel2" runat="server">
                <table class="tbl_general">
                    <tr>
                        <td rowspan="7" style="vertical-align: top"><samtags:Calendario ID="calendario" runat="server" /></td>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_gasto" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo">
                            <samtags:BusquedaAvanzada ID="bus_gasto" runat="server" a_str_tabla="gas_gasto" />
                            <asp:HyperLink ID="lnk_gasto" runat="server" />
                            <samtags:BotonImagen ID="bti_legalizar_registroGastos" runat="server" ImageUrl="~/images/botones/legalizar.png" CausesValidation="false" />
                            <asp:Label ID="lbl_error_legalizar" runat="server" CssClass="lbl_error" />
                            <samtags:BotonImagen ID="bti_imprimirReporteGasto" runat="server" ImageUrl="~/images/botones/imprimir.gif" CausesValidation="false" />
                            <asp:HyperLink ID="lnk_importar" runat="server" NavigateUrl="#" />
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_OTs" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo"><samtags:BusquedaAvanzadaMultiple ID="bus_OTs" runat="server" a_str_tabla="doc_documento_ot" /></td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_fecha" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo"><samtags:FechaAvanzada ID="fecFecha" runat="server" /></td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_detalleGasto" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo">
                            <asp:TextBox ID="txt_detalleGasto" runat="server" CssClass="txt_formulario" />
                            <asp:RequiredFieldValidator ID="rfv_gasto" runat="server" ControlToValidate="txt_detalleGasto" CssClass="vld" Text="*" />
                        </td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_tipoGasto" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo"><samtags:BusquedaAvanzada ID="bus_tipoGasto" runat="server" a_str_tabla="cat_subtipoCatalogo" /></td>
                    </tr>
                    <tr>
                        <td class="td_tituloCampo"><asp:Label ID="lbl_concepto" runat="server" CssClass="lbl" /></td>
                        <td class="td_campo"><asp:Label ID="lbl_detalle" runat="server" /></td>
                    </tr>
                    <tr>
                        <td colspan="2">
                            <asp:GridView ID="grd_gastos" runat="server" AutoGenerateColumns="false" ShowFooter="true" CssClass="grilla">
                                <Columns>
                                    <asp:TemplateField HeaderText="cat_catalogo_catalogo">
                                        <ItemTemplate>
                                            <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id_detalleGasto") %>' Style="display: none" />
                                            <asp:Label ID="lbl_idCatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Style="display: none" />
                                            <asp:Label ID="lbl_gasto" runat="server" Text='<%# Eval("detalle") %>' />
                                        </ItemTemplate>
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="gas_detallegasto_detallegasto">
                                        <ItemTemplate><asp:TextBox ID="txt_detalle" runat="server" Text='<%# Eval("detalleGasto") %>' /></ItemTemplate>
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="gas_detallegasto_cantidad">
                                        <ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" Width="60px" Text='<%# Eval("cantidad") %>' /></ItemTemplate>
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="gas_detallegasto_valor">
                                        <ItemTemplate><asp:TextBox ID="txt_valor" runat="server" Width="90px" Text='<%# Eval("valor") %>' /></ItemTemplate>
                                        <FooterTemplate><asp:Label ID="lbl_valorTotal" runat="server" /></FooterTemplate>
                                    </asp:TemplateField>
                                    <asp:TemplateField HeaderText="gas_gasto_valor">
                                        <ItemTemplate><asp:Label ID="lbl_total" runat="server" /></ItemTemplate>
                                    </asp:TemplateField>
                                </Columns>
                            </asp:GridView>
                            <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" Width="20px" />
                        </td>
                    </tr>
                </table>
            </asp:Panel>
            <samtags:Popup ID="popup1" runat="server" />
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
