<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_lic_pop_GenerarSerial" %>
<%-- Barra de las licencias (023): la clave y el serial de la licencia y el texto SQL de cada clave de configuración; genera un
     serial nuevo con los parámetros que son parte del serial. No ejecuta el texto SQL ni hace una clave que el servidor de
     licencias acepte. --%>
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_clave" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_clave" runat="server" ReadOnly="true" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:Label ID="lbl_serial" runat="server" CssClass="lbl" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_serial" runat="server" ReadOnly="true" TextMode="MultiLine" /></td></tr>
</table>
<asp:Repeater ID="rptDatos" runat="server">
    <HeaderTemplate><table class="grilla"><tr><th>Clave</th><th>Valor</th><th>Sentencia</th></tr></HeaderTemplate>
    <ItemTemplate><tr><td><%# Eval("k") %></td><td><%# Eval("v") %></td><td><%# Eval("sentencia") %></td></tr></ItemTemplate>
    <FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Generar serial" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
