<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="forms_samm_checkdest" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lblTituloPlantilla" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <script type="text/javascript" src="../../js/checkdest.js"></script>
    <script type="text/javascript">var gLinkAtributo = '<%= LinkButton1.UniqueID %>', gHddAtributo = '<%= hddIdAtributo.ClientID %>';</script>
    <div>Plantillas: <ul id="ul_plantillas"></ul></div>
    <div>Cliente: <select id="drp_clientes"></select></div>
    <asp:UpdatePanel ID="updPlantilla" runat="server">
        <ContentTemplate>
            <input type="hidden" id="hddIdAtributo" runat="server" />
            <asp:LinkButton ID="LinkButton1" runat="server" Style="display:none" />
            <asp:DropDownList ID="drpAtributos" runat="server" AutoPostBack="true" />
            <asp:Repeater ID="dtlPlantilla" runat="server">
                <ItemTemplate>
                    <div class="seccion" id="divSeccion_<%# Eval("idseccion") %>">
                        <asp:Label ID="lblIdSeccion" runat="server" Text='<%# Eval("idseccion") %>' Style="display:none" />
                        <i class="material-icons"><%# Eval("icoSec") %></i> <b><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("seccion"))) %></b>
                        <ul>
                        <asp:Repeater ID="dtlSeccion" runat="server">
                            <ItemTemplate>
                                <li id="liAtributo_<%# Eval("id") %>" class="atributo"><a href="#" onclick="return s_abrirAtributo('<%# Eval("id") %>');"><i class="material-icons"><%# Eval("ico") %></i> <%# HttpUtility.HtmlEncode(Convert.ToString(Eval("atributo"))) %></a>
                                    <div id="divAtributo_<%# Eval("id") %>" style="display:none;">
                                        <asp:Repeater ID="rptOpcionAtributo" runat="server">
                                            <ItemTemplate><span class="opcion"><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("opcionatributo"))) %></span> </ItemTemplate>
                                        </asp:Repeater>
                                    </div>
                                </li>
                            </ItemTemplate>
                        </asp:Repeater>
                        </ul>
                    </div>
                </ItemTemplate>
            </asp:Repeater>
            <asp:Repeater ID="rptOpcionesDep" runat="server">
                <HeaderTemplate><div class="opcionesDependientes"></HeaderTemplate>
                <ItemTemplate><span class="opcionDep" data-atributo="<%# Eval("id_atributo") %>"><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("opcionatributo"))) %></span> </ItemTemplate>
                <FooterTemplate></div></FooterTemplate>
            </asp:Repeater>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:Repeater ID="rptFamilia" runat="server">
        <HeaderTemplate><select id="drp_familias"></HeaderTemplate>
        <ItemTemplate><option value="<%# Eval("id") %>"><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("familia"))) %></option></ItemTemplate>
        <FooterTemplate></select></FooterTemplate>
    </asp:Repeater>
    <asp:Repeater ID="rptTercerosDup" runat="server">
        <HeaderTemplate><select id="drp_tercerosDup" style="display:none"></HeaderTemplate>
        <ItemTemplate><option value="<%# Eval("id") %>"><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("tercero"))) %></option></ItemTemplate>
        <FooterTemplate></select></FooterTemplate>
    </asp:Repeater>
</asp:Content>
