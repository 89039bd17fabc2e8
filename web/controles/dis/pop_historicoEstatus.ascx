<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_dis_pop_historicoEstatus" %>
<%-- Histórico de estados del evento de disponibilidad (016). --%>
<script type="text/javascript" src='<%= ResolveUrl("~/js/Contrato/contrato.js") %>'></script>
<asp:Panel ID="Pabnel1" runat="server">
    <asp:GridView ID="grd_historico" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
        <Columns>
            <asp:TemplateField Visible="false"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
            <asp:BoundField DataField="dis_estadoEvento_estadoEvento" HeaderText="Estado" />
            <asp:TemplateField HeaderText="Fecha">
                <ItemTemplate><samtags:FechaAvanzada ID="fec_fechaStatusEvento" runat="server" FechaSeleccionada='<%# If(TypeOf Eval("fechaHoraRegistro_fh") Is DBNull, Nothing, CDate(Eval("fechaHoraRegistro_fh"))) %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Observaciones">
                <ItemTemplate><asp:TextBox ID="txt_obsevaciones" runat="server" CssClass="txt_formulario" Text='<%# Eval("observaciones") %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="afectacliente">
                <ItemTemplate><asp:CheckBox ID="chk_afectaCliente" runat="server" Checked='<%# CBool(Eval("afectaCliente")) %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField HeaderText="Sistema">
                <ItemTemplate><samtags:BusquedaAvanzada ID="bus_sistema" runat="server" a_str_tabla="cat_sistema" a_str_campo="sistema" ValorSeleccionado='<%# CInt(Eval("id_sistema")) %>' /></ItemTemplate>
            </asp:TemplateField>
            <asp:TemplateField>
                <ItemTemplate><asp:LinkButton ID="lnk_eliminar" runat="server" CommandName="Eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" Text="Eliminar" /></ItemTemplate>
            </asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" Visible="false" />
    <samtags:BotonImagen ID="bti_Aceptar" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Guardar" />
</asp:Panel>
