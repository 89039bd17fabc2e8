<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_alq_inc_afiliarEquipos" %>
<%-- Afiliar equipos al alquiler (026): opción, sucursal, modelos, equipos, órdenes y los equipos afiliados con sus tarifas. --%>
<table class="tbl_formulario">
    <tr><td><asp:Label ID="lbl_afilacion" runat="server" CssClass="lbl" /></td><td><asp:DropDownList ID="drp_opcionafiliacion" runat="server" AutoPostBack="true" /> <asp:Label ID="lbl_numEquipos" runat="server" /></td></tr>
    <tr><td><asp:Label ID="lbl_sucursal" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_modelo" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzadaMultiple ID="bus_modelo" runat="server" a_str_tabla="cat_catalogo_equipo" a_bol_postBack="true" /></td></tr>
    <tr><td><asp:Label ID="lbl_equipos" runat="server" CssClass="lbl" /></td><td><samtags:BusquedaAvanzadaMultiple ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="true" /></td></tr>
    <tr><td colspan="2"><asp:RadioButtonList ID="rbl_crearOT" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" /></td></tr>
</table>
<asp:Label ID="lbl_equiposAfiliados" runat="server" CssClass="lbl" />
<div id="div_equipos" runat="server">
<asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="equ_equipo_equipo" HeaderText="res_metadata,equ_equipo_equipo" />
        <asp:BoundField DataField="equ_equipo_equipo_serial" HeaderText="res_metadata,equ_equipo_equipo_serial" />
        <asp:BoundField DataField="fechaDespacho_ff" HeaderText="res_metadata,equ_detallealquiler_fechadespacho_ff" />
        <asp:TemplateField><ItemTemplate><asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="true" CssClass="grilla" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
</div>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
<asp:Label ID="lbl_equiposSinAlquiler" runat="server" CssClass="lbl" />
<asp:Label ID="lbl_fechaEntrega" runat="server" CssClass="lbl" /> <samtags:FechaAvanzada ID="fec_fechaEntrega" runat="server" />
<div id="div_equiposSinAlquiler" runat="server">
<asp:GridView ID="grv_equiposSinAlquiler" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField>
            <HeaderTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /></HeaderTemplate>
            <ItemTemplate><asp:CheckBox ID="chb_seleccionar" runat="server" /><asp:Label ID="lbl_idEquipo" runat="server" Text='<%# Eval("id") %>' /><asp:Label ID="lbl_idCatalogo" runat="server" Text='<%# Eval("id_catalogo") %>' Visible="false" /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_Equipo" runat="server" Text='<%# Eval("equipo") %>' /> <asp:Label ID="lbl_familia" runat="server" /> <asp:Label ID="lbl_modelo" runat="server" /> <asp:Label ID="lbl_serial" runat="server" Text='<%# Eval("equipo_serial") %>' /> <asp:Label ID="lbl_estado" runat="server" Text='<%# Eval("estado") %>' /> <asp:Label ID="lbl_ubicacion" runat="server" Text='<%# Eval("ubicacion") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate>
            <samtags:BusquedaAvanzada ID="bus_sucursal" runat="server" a_str_tabla="ter_sucursal" a_bol_postBack="false" />
            <asp:Label ID="lbl_horometro" runat="server" /> <asp:TextBox ID="txt_horometro" runat="server" Width="60px" /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_horometro" runat="server" TargetControlID="txt_horometro" FilterType="Custom, Numbers" />
            <asp:Label ID="lbl_idpadre" runat="server" /> <samtags:BusquedaAvanzada ID="bus_padreALQ" runat="server" a_str_tabla="equ_equipo" a_bol_postBack="false" />
            <asp:CheckBox ID="chk_movercomponentes" runat="server" />
        </ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate>
            <asp:Label ID="lbl_tarifas" runat="server" /> <samtags:BusquedaAvanzada ID="bus_tarifas" runat="server" a_str_tabla="doc_itemDocumento" a_bol_postBack="true" OnSeleccionar="s_seleccionartarifa" />
            <asp:Label ID="lbl_tipotarifa" runat="server" /> <samtags:BusquedaAvanzada ID="bus_tipotarifa" runat="server" a_str_tabla="alq_tipotarifa" a_bol_postBack="true" OnSeleccionar="s_seleccionartipotarifa" />
            <asp:Label ID="lbl_horas" runat="server" /> <asp:TextBox ID="txt_horas" runat="server" Width="50px" />
            <asp:GridView ID="grv_tarifas" runat="server" AutoGenerateColumns="false" CssClass="grilla" OnRowDeleting="s_tarifasEliminar">
                <Columns>
                    <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
                    <asp:BoundField DataField="itemdocumento" />
                    <asp:BoundField DataField="tipotarifa" />
                    <asp:BoundField DataField="horasincluida" />
                    <asp:CommandField ShowDeleteButton="true" />
                </Columns>
            </asp:GridView>
        </ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
</div>
<samtags:BotonImagen ID="bti_guardar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
