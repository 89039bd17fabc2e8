<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_rep_filtro" %>
<%-- Filtro de un reporte (015): un campo por parámetro (rep_campoReporte.esParametro) según su tipo, las opciones,
     el top y el gráfico del indicador; Aceptar vuelve a la página del reporte con los valores y acep=1. --%>
<table id="tbl_filtro" runat="server" class="tbl_filtro">
    <tr>
        <td class="tbl_filtro_titulo">
            <img id="imb_ext" runat="server" src="~/img/menuAnterior.svg" alt="" width="12" />
            <asp:Label ID="lbl_indicador" runat="server" CssClass="lbl_indicador" Text="Filtro" />
        </td>
    </tr>
    <tr>
        <td>
            <asp:Panel ID="pnl_filtro" runat="server" CssClass="pnl_filtro">
                <asp:DataList ID="grd_filtro" runat="server" RepeatColumns="2" RepeatDirection="Horizontal" CssClass="grd_filtro">
                    <ItemTemplate>
                        <span class="lbl_etiqueta"><%# If(Convert.ToString(Eval("label")) <> "", Eval("label"), Eval("campo")) %></span>
                        <asp:Label ID="lbl_campo" runat="server" Text='<%# Eval("campo") %>' Visible="false" />
                        <asp:Label ID="lbl_filtro" runat="server" Text='<%# Eval("filtro") %>' Visible="false" />
                        <asp:Label ID="lbl_valor" runat="server" Text='<%# Eval("valor") %>' Visible="false" />
                        <asp:TextBox ID="txt_texto" runat="server" Text='<%# Eval("valor") %>' Visible='<%# Convert.ToString(Eval("tipo")) = "texto" %>' />
                        <asp:TextBox ID="txt_numero" runat="server" Width="70px" Text='<%# Eval("valor") %>' Visible='<%# Convert.ToString(Eval("tipo")) = "numero" %>' />
                        <asp:TextBox ID="txt_numero_bus" runat="server" Width="70px" Visible='<%# Convert.ToString(Eval("tipo")) = "numero" %>' />
                        <samtags:FechaAvanzada ID="fec_fecha" runat="server" a_str_prefijo='<%# If(Convert.ToString(Eval("tipo")) = "fecha", "ff", "fh") %>'
                            Texto='<%# Convert.ToString(Eval("valor")) %>' Visible='<%# Convert.ToString(Eval("tipo")) = "fecha" OrElse Convert.ToString(Eval("tipo")) = "fh" %>' />
                        <samtags:FechaAvanzada ID="fec_fecha_bus" runat="server" a_str_prefijo='<%# If(Convert.ToString(Eval("tipo")) = "fecha", "ff", "fh") %>'
                            Texto='<%# Convert.ToString(Eval("valor_2")) %>' Visible='<%# Convert.ToString(Eval("tipo")) = "fecha" OrElse Convert.ToString(Eval("tipo")) = "fh" %>' />
                        <samtags:BusquedaAvanzada ID="bus_avanzada" runat="server" a_str_tabla='<%# Eval("tabla") %>' OnSeleccionar="s_ejecutarFiltro"
                            Visible='<%# Convert.ToString(Eval("tipo")) = "lista" %>' />
                        <samtags:BusquedaAvanzadaMultiple ID="bus_multiple" runat="server" a_str_tabla='<%# Eval("tabla") %>' OnSeleccionar="s_ejecutarFiltro"
                            Visible='<%# Convert.ToString(Eval("tipo")) = "mul" %>' />
                        <asp:RadioButtonList ID="rbl_bit" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" Visible='<%# Convert.ToString(Eval("tipo")) = "bit" %>'>
                            <asp:ListItem Text="Sí" Value="1" />
                            <asp:ListItem Text="No" Value="0" />
                        </asp:RadioButtonList>
                    </ItemTemplate>
                </asp:DataList>
                <table class="tbl_filtroOpciones">
                    <tr>
                        <td><asp:Label ID="lbl_opciones" runat="server" Text="Opciones" /></td>
                        <td><asp:CheckBoxList ID="cblOpciones" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow" /></td>
                    </tr>
                    <tr id="tr_filtros" runat="server" visible="false">
                        <td><asp:Label ID="lbl_ordenamiento" runat="server" Text="Ordenar por" /></td>
                        <td>
                            <asp:DropDownList ID="drp_ordenamiento" runat="server" />
                            <asp:Label ID="lbl_agrupamiento" runat="server" Text="Agrupar por" />
                            <asp:DropDownList ID="drp_agrupamiento" runat="server" />
                        </td>
                    </tr>
                    <tr id="tr_topIndicador" runat="server">
                        <td><asp:Label ID="lbl_topIndicador" runat="server" Text="Mostrar los primeros" /></td>
                        <td>
                            <asp:DropDownList ID="drp_topIndicador" runat="server">
                                <asp:ListItem Value="5" />
                                <asp:ListItem Value="10" Selected="True" />
                                <asp:ListItem Value="20" />
                                <asp:ListItem Value="50" />
                                <asp:ListItem Value="100" />
                            </asp:DropDownList>
                        </td>
                    </tr>
                    <tr id="trOpcionesIndicador" runat="server">
                        <td>Gráfico</td>
                        <td><asp:DropDownList ID="drpTipoGrafico" runat="server" /></td>
                    </tr>
                </table>
                <asp:CheckBox ID="chb_exportar" runat="server" Text="Exportar a Excel" />
                <samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" />
                <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
            </asp:Panel>
        </td>
    </tr>
</table>
<ajaxToolkit:CollapsiblePanelExtender ID="clp_filtro" runat="server" TargetControlID="pnl_filtro" CollapseControlID="lbl_indicador"
    ExpandControlID="lbl_indicador" TextLabelID="lbl_indicador" ImageControlID="imb_ext" />
