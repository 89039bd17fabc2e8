<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.frm_ort_reporteTecnico" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_tituloPagina" runat="server" CssClass="lbl_tituloPagina" />
</asp:Content>
<asp:Content ID="cnt_botones" ContentPlaceHolderID="cph_botones" runat="server">
    <samtags:BotonImagen ID="imbNuevo" runat="server" ImageUrl="~/images/botones/nuevo.gif" CausesValidation="false" ToolTip="Nuevo" />
    <samtags:BotonImagen ID="imbDuplicar" runat="server" ImageUrl="~/images/botones/duplicar.gif" CausesValidation="false" ToolTip="Duplicar" />
    <samtags:BotonImagen ID="imbBuscar" runat="server" ImageUrl="~/images/botones/buscar.gif" CausesValidation="false" ToolTip="Buscar" />
    <samtags:BotonImagen ID="imbEliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" CausesValidation="false" ToolTip="Eliminar" />
    <samtags:BotonImagen ID="imbImprimir" runat="server" ImageUrl="~/images/botones/imprimir.gif" CausesValidation="false" ToolTip="Imprimir" />
    <samtags:BotonImagen ID="imbColumnas" runat="server" ImageUrl="~/images/botones/columnas.gif" CausesValidation="false" ToolTip="Columnas" />
    <samtags:BotonImagen ID="imbCompartir" runat="server" ImageUrl="~/images/botones/compartir.gif" CausesValidation="false" ToolTip="Compartir" />
    <samtags:BotonImagen ID="imbExportar" runat="server" ImageUrl="~/images/botones/exportar.gif" CausesValidation="false" ToolTip="Exportar" />
    <samtags:BotonImagen ID="imbGirar" runat="server" ImageUrl="~/images/botones/girar.gif" CausesValidation="false" ToolTip="Girar" />
    <samtags:BotonImagen ID="imbAyuda" runat="server" ImageUrl="~/images/botones/ayuda.gif" CausesValidation="false" ToolTip="Ayuda" />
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
<asp:Content ID="cnt_informacionMovil" ContentPlaceHolderID="cph_informacionMovil" runat="server">
    <samtags:InformacionMovil ID="InformacionMovil" runat="server" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Tabs ID="Tabs" runat="server" OnTab="s_mostrarTab" />
    <samtags:Popup ID="popupInterno" runat="server" />
</asp:Content>
