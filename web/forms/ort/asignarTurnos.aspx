<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_seg_asignarTurnos" Title="Programación de técnicos" %>
<%@ Register Src="~/controles/ort/inc_seleccionarOT.ascx" TagName="SeleccionarOT" TagPrefix="ort" %>
<%@ Register Src="~/controles/ort/inc_busquedaOtProgramacion.ascx" TagName="BusquedaOtProgramacion" TagPrefix="ort" %>
<%@ Register Src="~/controles/ort/inc_seleccionarTecnico.ascx" TagName="SeleccionarTecnico" TagPrefix="ort" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <asp:UpdatePanel ID="upd_programacion" runat="server">
        <ContentTemplate>
            <samtags:Popup ID="popInterno" runat="server" />
            <table class="tbl_programacion">
                <tr>
                    <td valign="top">
                        <samtags:Calendario ID="Calendario4meses1" runat="server" />
                        <ort:SeleccionarOT ID="Inc_seleccionarOT1" runat="server" />
                        <asp:Panel ID="pnl_filtros" runat="server" CssClass="pnl_filtrosProgramacion">
                            <asp:Image ID="Image1" runat="server" ImageUrl="~/images/botones/filtrar.gif" AlternateText="Filtros" />
                            <ort:BusquedaOtProgramacion ID="busquedaOtProgramacion1" runat="server" />
                            <ort:SeleccionarTecnico ID="Inc_seleccionarTecnico1" runat="server" />
                        </asp:Panel>
                        <ajaxToolkit:CollapsiblePanelExtender ID="colTecnicos" runat="server" TargetControlID="pnl_filtros" CollapseControlID="Image1" ExpandControlID="Image1" Collapsed="false" />
                        <asp:TextBox ID="TextBox1" runat="server" Text="15" Visible="false" />
                        <ajaxToolkit:SliderExtender ID="SliderExtender1" runat="server" TargetControlID="TextBox1" Minimum="5" Maximum="60" Steps="12" />
                        <samtags:FechaAvanzada ID="FechaAvanzada1" runat="server" Visible="false" />
                    </td>
                    <td valign="top">
                        <samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/images/botones/actualizar.gif" ToolTip="Actualizar" CausesValidation="false" />
                        <samtags:BotonImagen ID="btiDisponibilidades" runat="server" ImageUrl="~/images/botones/disponibilidad.gif" ToolTip="Disponibilidad" CausesValidation="false" OnClick="btiDisponibilidades_Click" />
                        <samtags:BotonImagen ID="btiProgramacionAutomatica" runat="server" ImageUrl="~/images/botones/programacionAutomatica.gif" ToolTip="Programación automática" CausesValidation="false" OnClick="btiProgramacionAutomatica_Click" />
                        <samtags:BotonImagen ID="btiImprimir" runat="server" ImageUrl="~/images/botones/imprimir.gif" ToolTip="Imprimir" CausesValidation="false" />
                        <samtags:BotonImagen ID="btnEliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="Eliminar" CausesValidation="false" OnClick="btiCerrarEliminarProgramacion_Click" />
                        <asp:Label ID="lbl_horarioLaboralNormal" runat="server" CssClass="lbl_horarioLaboral" />
                        <asp:CheckBox ID="chb_calendarioCompleto" runat="server" Text="Día completo" AutoPostBack="true" />
                        <asp:CheckBox ID="chkDisponibles" runat="server" Text="Disponibles" AutoPostBack="true" OnCheckedChanged="s_seleccionarTipoProgramacion" />
                        <asp:CheckBox ID="chkNoDisponibles" runat="server" Text="No disponibles" AutoPostBack="true" OnCheckedChanged="s_seleccionarTipoProgramacion" />
                        <asp:CheckBox ID="chkProgramadas" runat="server" Text="Programadas" AutoPostBack="true" OnCheckedChanged="s_seleccionarTipoProgramacion" />
                        <asp:CheckBox ID="chkReportadas" runat="server" Text="Reportadas" AutoPostBack="true" OnCheckedChanged="s_seleccionarTipoProgramacion" />
                        <asp:HiddenField ID="hddIdProgramacion" runat="server" />
                        <asp:HiddenField ID="hddDatosHueco" runat="server" />
                        <asp:HiddenField ID="hddFecha" runat="server" />
                        <asp:LinkButton ID="lnkSeleccionarProgramacion" runat="server" CausesValidation="false" Style="display: none" />
                        <asp:LinkButton ID="lnk_seleccionarBlanco" runat="server" CausesValidation="false" Style="display: none" OnClick="lnk_seleccionarBlanco_Click" />
                        <asp:LinkButton ID="lnk_fecha" runat="server" CausesValidation="false" Style="display: none" />
                        <asp:Panel ID="panTabla" runat="server" CssClass="pan_programacion" ScrollBars="Auto">
                            <asp:GridView ID="grvSemana" runat="server" CssClass="grilla grv_programacion" />
                        </asp:Panel>
                    </td>
                </tr>
            </table>
        </ContentTemplate>
    </asp:UpdatePanel>
</asp:Content>
