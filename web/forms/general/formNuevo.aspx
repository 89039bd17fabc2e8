<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/mas_formularioNuevo.master" Inherits="samm_web.forms_general_frm_nuevo" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <asp:UpdateProgress ID="UpdateProgress1" runat="server">
        <ProgressTemplate><span class="cargando">Procesando...</span></ProgressTemplate>
    </asp:UpdateProgress>
    <asp:UpdatePanel ID="upp_formulario" runat="server">
        <ContentTemplate>
            <asp:Panel ID="pnl_formulario" runat="server" />
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:Panel ID="pnl_formNoAjax" runat="server" />
    <asp:Panel ID="Pnl_archivos" runat="server">
        <asp:GridView ID="grv_docs" runat="server" AutoGenerateColumns="false" CssClass="grilla" Visible="false">
            <Columns>
                <asp:HyperLinkField DataTextField="documento" DataNavigateUrlFields="lnk" HeaderText="Documento" />
                <asp:BoundField DataField="tipo" HeaderText="Tipo" />
                <asp:BoundField DataField="archivo_doc" HeaderText="Archivos" HtmlEncode="false" />
            </Columns>
        </asp:GridView>
    </asp:Panel>
</asp:Content>
