<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_general_inicio" Title="Inicio" %>
<%@ Register Src="~/controles/paginainicio/marco.ascx" TagName="marco" TagPrefix="uc1" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" Text="Inicio" />
</asp:Content>
<asp:Content ID="cnt_inicio" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popupInterno" runat="server" />
    <table class="tbl_inicio" width="100%">
        <tr>
            <td class="td_inicio" valign="top">
                <asp:DataList ID="dtlItemsMenu1" runat="server" Width="100%">
                    <ItemTemplate>
                        <uc1:marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>'
                            a_str_urlBusqueda='<%# Eval("urlBusqueda").ToString %>' a_str_urlNuevo='<%# Eval("urlNuevo").ToString %>' a_str_colorModulo='<%# Eval("color").ToString %>'
                            a_str_filtro='<%# Eval("filtro").ToString %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
                    </ItemTemplate>
                </asp:DataList>
            </td>
            <td class="td_inicio" valign="top">
                <asp:DataList ID="dtlItemsMenu2" runat="server" Width="100%">
                    <ItemTemplate>
                        <uc1:marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>'
                            a_str_urlBusqueda='<%# Eval("urlBusqueda").ToString %>' a_str_urlNuevo='<%# Eval("urlNuevo").ToString %>' a_str_colorModulo='<%# Eval("color").ToString %>'
                            a_str_filtro='<%# Eval("filtro").ToString %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
                    </ItemTemplate>
                </asp:DataList>
            </td>
            <td class="td_inicio" valign="top">
                <asp:DataList ID="dtlItemsMenu3" runat="server" Width="100%">
                    <ItemTemplate>
                        <uc1:marco ID="marco" runat="server" a_int_idRegistro='<%# Eval("id") %>' a_str_titulo='<%# Eval("bloquehome") %>' a_str_nombreControl='<%# Eval("nombrecontrol") %>'
                            a_str_urlBusqueda='<%# Eval("urlBusqueda").ToString %>' a_str_urlNuevo='<%# Eval("urlNuevo").ToString %>' a_str_colorModulo='<%# Eval("color").ToString %>'
                            a_str_filtro='<%# Eval("filtro").ToString %>' a_bol_esGenerico='<%# CBool(Eval("generico")) %>' />
                    </ItemTemplate>
                </asp:DataList>
            </td>
        </tr>
    </table>
</asp:Content>
