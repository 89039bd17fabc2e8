<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_cnt_cnt_contratoDetalleVisita" Title="Visita del contrato" %>
<%@ Register Src="~/controles/cnt/inc_estrategia.ascx" TagName="Estrategia" TagPrefix="cnt" %>
<%@ Register Src="~/controles/cnt/inc_buscar.ascx" TagName="Buscar" TagPrefix="cnt" %>
<%@ Register Src="~/controles/cnt/inc_equipos.ascx" TagName="Equipos" TagPrefix="cnt" %>
<%-- Visita del contrato (027): estrategia, equipos e información (?cdv= edita, ?c= nueva del contrato). --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina" Text="Visita del contrato" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="pop_temparios" runat="server" />
    <samtags:Informacion ID="inf_contrato" runat="server" />
    <samtags:Tabs ID="Tabs" runat="server" />
    <div class="tbl_marcoFormulario">
        <cnt:Estrategia ID="inc_estrategia" runat="server" />
        <cnt:Buscar ID="inc_buscar" runat="server" Visible="false" />
        <cnt:Equipos ID="inc_equipos" runat="server" Visible="false" />
    </div>
</asp:Content>
