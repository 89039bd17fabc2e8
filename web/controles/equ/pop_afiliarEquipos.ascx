<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_equ_pop_afiliarEquipos" %>
<asp:Label ID="lbl_equiposTercero" runat="server" CssClass="lbl" /> <asp:CheckBox ID="chb_equiposTercero" runat="server" AutoPostBack="true" /> <asp:CheckBox ID="chk_tarifastempario" runat="server" AutoPostBack="true" />
<asp:GridView ID="grv_equipos" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField><ItemTemplate><samtags:BotonImagen ID="bti_seleccionar" runat="server" ImageUrl="~/img/ingresar.svg" CommandName="Select" CommandArgument='<%# Eval("id_equipo") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="equipo" HeaderText="res_metadata,equ_equipo_equipo" />
        <asp:BoundField DataField="equipo_serial" HeaderText="res_metadata,equ_equipo_equipo_serial" />
        <asp:BoundField DataField="sucursal" HeaderText="res_controles,sucursal" />
        <asp:BoundField DataField="estadodocumento" />
    </Columns>
</asp:GridView>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
