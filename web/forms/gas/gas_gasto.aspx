<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/mas_grillaFormularioVertical.master" Inherits="samm_web.frm_gas_gasto" %>
<%-- Gastos (020 frm_gas_gasto): grilla, formulario y pestañas de gui_funcionalidad (controles/gas/), barra de aprobar, legalizar y deslegalizar. --%>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina" Text="Gastos" />
</asp:Content>
<asp:Content ID="cnt_botones" ContentPlaceHolderID="cph_botones" runat="server">
    <samtags:BotonImagen ID="imbNuevo" runat="server" ImageUrl="~/images/botones/nuevo.gif" ToolTip="Nuevo" CausesValidation="false" />
    <samtags:BotonImagen ID="imbDuplicar" runat="server" ImageUrl="~/images/botones/duplicar.gif" ToolTip="Duplicar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbBuscar" runat="server" ImageUrl="~/images/botones/buscar.gif" ToolTip="Buscar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbEliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Eliminar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbImprimir" runat="server" ImageUrl="~/images/botones/imprimir.gif" ToolTip="Imprimir" CausesValidation="false" />
    <samtags:BotonImagen ID="imbColumnas" runat="server" ImageUrl="~/images/botones/columnas.gif" ToolTip="Columnas" CausesValidation="false" />
    <samtags:BotonImagen ID="imbCompartir" runat="server" ImageUrl="~/images/botones/compartir.gif" ToolTip="Importar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbExportar" runat="server" ImageUrl="~/images/botones/exportar.gif" ToolTip="Exportar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbGirar" runat="server" ImageUrl="~/images/botones/girar.gif" ToolTip="Girar" CausesValidation="false" />
    <samtags:BotonImagen ID="imbAyuda" runat="server" ImageUrl="~/images/botones/ayuda.gif" ToolTip="Ayuda" CausesValidation="false" />
</asp:Content>
<asp:Content ID="cnt_grilla" ContentPlaceHolderID="cph_grilla" runat="server">
    <samtags:Grilla ID="griPrincipal" runat="server" OnSeleccionar="s_seleccionarItemGrilla" />
</asp:Content>
<asp:Content ID="cnt_barra" ContentPlaceHolderID="cph_barraHerramientas" runat="server">
    <samtags:BarraHerramientas ID="barraHerramientas" runat="server" />
</asp:Content>
<asp:Content ID="cnt_informacion" ContentPlaceHolderID="cph_informacion" runat="server">
    <samtags:Informacion ID="infPrincipal" runat="server" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Tabs ID="Tabs" runat="server" OnTab="s_mostrarTab" />
    <samtags:Popup ID="popupInterno" runat="server" />
</asp:Content>
