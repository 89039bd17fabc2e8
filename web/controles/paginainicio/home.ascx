<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_home" %>
<%@ Register Src="~/controles/paginainicio/inc_grafica.ascx" TagName="grafica" TagPrefix="uc1" %>
<asp:UpdatePanel ID="upn_home" runat="server" UpdateMode="Conditional">
    <ContentTemplate>
        <asp:Image ID="img_home" runat="server" CssClass="img_home" AlternateText="" Visible="false" />
        <table id="tbl_filtro" runat="server" class="tbl_filtroHome">
            <tr>
                <td>
                    <asp:GridView ID="grd_buscar" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
                        <Columns>
                            <asp:TemplateField>
                                <ItemTemplate>
                                    <asp:Label ID="lbl_campo" runat="server" Text='<%# Eval("campo") %>' Visible="false" />
                                    <asp:Label ID="lbl_atributo" runat="server" Text='<%# Eval("atributo") %>' Visible="false" />
                                    <asp:Label ID="lbl_codigo" runat="server" Text='<%# Eval("codigo") %>' Visible="false" />
                                    <asp:Label ID="lbl_label" runat="server" Text='<%# Eval("label") %>' CssClass="lbl" />
                                    <table>
                                        <tr id="tr_texto" runat="server" visible='<%# CInt(Eval("tipo")) = 1 %>'><td><asp:TextBox ID="txt_buscar" runat="server" CssClass="txt_formulario" /></td></tr>
                                        <tr id="tr_numero" runat="server" visible='<%# CInt(Eval("tipo")) = 2 %>'><td><asp:TextBox ID="txt_numero" runat="server" CssClass="txt_formulario" /></td></tr>
                                        <tr id="tr_drop" runat="server" visible='<%# CInt(Eval("tipo")) = 3 %>'><td><samtags:BusquedaAvanzada ID="bus_buscar" runat="server" a_str_tabla='<%# Eval("tabla").ToString %>' /></td></tr>
                                        <tr id="tr_fecha" runat="server" visible='<%# CInt(Eval("tipo")) = 5 %>'><td><samtags:FechaAvanzada ID="fec_buscar" runat="server" /> <samtags:FechaAvanzada ID="fec_buscar1" runat="server" /></td></tr>
                                        <tr id="tr_bit" runat="server" visible='<%# CInt(Eval("tipo")) = 4 %>'><td>
                                            <asp:RadioButtonList ID="rbl_buscar" runat="server" RepeatDirection="Horizontal">
                                                <asp:ListItem Value="1">Sí</asp:ListItem>
                                                <asp:ListItem Value="0">No</asp:ListItem>
                                            </asp:RadioButtonList></td></tr>
                                    </table>
                                </ItemTemplate>
                            </asp:TemplateField>
                        </Columns>
                    </asp:GridView>
                </td>
                <td valign="bottom">
                    <samtags:BotonImagen ID="bti_filtro" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Buscar" CausesValidation="false" Width="18px" />
                    <asp:LinkButton ID="lnkFiltro" runat="server" Text="Filtrar" CausesValidation="false" />
                </td>
            </tr>
        </table>
        <asp:HiddenField ID="hddFiltro" runat="server" />
        <asp:HiddenField ID="hddTablaFiltro" runat="server" />
        <asp:LinkButton ID="lnb_filtro" runat="server" CausesValidation="false" Style="display:none" />
        <samtags:TabsPersonalizados ID="tbp" runat="server" />
        <table width="100%">
            <tr id="tr_gri" runat="server" visible="false">
                <td>
                    <uc1:grafica ID="can_canvas" runat="server" Visible="false" />
                    <asp:GridView ID="grd_link" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
                        <Columns>
                            <asp:TemplateField>
                                <ItemTemplate>
                                    <asp:Image ID="img_prioridad" runat="server" ImageUrl='<%# Eval("img_prioridad").ToString %>' Visible='<%# CBool(Eval("img_visible")) %>' />
                                    <asp:HyperLink ID="lnk" runat="server" Text='<%# Eval("texto") %>' NavigateUrl='<%# Eval("link").ToString %>' ToolTip='<%# Eval("tooltip").ToString %>' />
                                </ItemTemplate>
                            </asp:TemplateField>
                            <asp:BoundField DataField="cantidad" />
                            <asp:BoundField DataField="porh" DataFormatString="{0}%" />
                        </Columns>
                    </asp:GridView>
                </td>
            </tr>
            <tr id="tr_texto" runat="server">
                <td>
                    <asp:GridView ID="grd_texto" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None" CssClass="grd_home" EmptyDataText="-">
                        <Columns>
                            <asp:TemplateField>
                                <ItemTemplate>
                                    <asp:HyperLink ID="lnk" runat="server" Text='<%# Eval("texto") %>' NavigateUrl='<%# Eval("link").ToString %>' ToolTip='<%# Eval("tooltip").ToString %>' CssClass="lnk_home" />
                                </ItemTemplate>
                            </asp:TemplateField>
                            <asp:BoundField DataField="cantidad" ItemStyle-CssClass="td_cantidad" />
                        </Columns>
                    </asp:GridView>
                </td>
            </tr>
        </table>
    </ContentTemplate>
</asp:UpdatePanel>
