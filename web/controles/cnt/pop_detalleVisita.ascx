<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cnt_pop_detalleVisita" %>
<%-- Detalle de las visitas elegidas en el cronograma (027): correrlas o eliminarlas. --%>
<asp:GridView ID="grd_visitas" runat="server" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" AutoGenerateColumns="false">
    <Columns>
        <asp:BoundField DataField="fecha_ff" HeaderText="Fecha" DataFormatString="{0:dd/MM/yyyy}" />
        <asp:BoundField DataField="contrato" HeaderText="Contrato" />
        <asp:BoundField DataField="equipo" HeaderText="Equipo" />
        <asp:BoundField DataField="serial" HeaderText="Serial" />
        <asp:BoundField DataField="tempario" HeaderText="Rutina" />
        <asp:TemplateField HeaderText="Orden"><ItemTemplate><asp:HyperLink ID="hyp_ot" runat="server" Target="_blank" Text='<%# Eval("orden") %>' NavigateUrl='<%# "~/forms/doc/doc_documento_ot.aspx?id=" & Eval("id_orden") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:Label ID="lbl_fecha" runat="server" CssClass="lbl" Text="Correr al:" />
<samtags:FechaAvanzada ID="fec_fecha" runat="server" />
<samtags:BotonImagen ID="bti_correr" runat="server" ImageUrl="~/images/botones/guardar.gif" AlternateText="Correr" CausesValidation="false" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" AlternateText="Eliminar" CausesValidation="false" OnClientClick="if(!confirm('¿Eliminar las visitas sin orden de trabajo?'))return false;" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
