<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_pop_encpie" %>
<%-- Encabezado y pie (barra de la configuración de reportes): los del .rdlc del reporte, que se llevan a los .rdlc de
     reportes/<módulo>; las copias cambiadas quedan en plantillas/reportes y en plantillas/reportes.zip. --%>
<asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Marque lo que se copia a los reportes de los módulos." />
<table class="tbl_general">
    <tr><td class="td_tituloCampo"><asp:CheckBox ID="chb_enc" runat="server" Text="Encabezado" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_encabezado" runat="server" TextMode="MultiLine" Rows="8" Columns="80" /></td></tr>
    <tr><td class="td_tituloCampo"><asp:CheckBox ID="chb_pie" runat="server" Text="Pie" /></td>
        <td class="td_campo"><asp:TextBox ID="txt_pie" runat="server" TextMode="MultiLine" Rows="8" Columns="80" /></td></tr>
</table>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Aceptar" ToolTip="Aceptar" CausesValidation="false" Width="24px" />
<asp:Label ID="lbl_mensajeFInal" runat="server" CssClass="vld" Visible="false" />
<asp:HyperLink ID="hyp_link" runat="server" Visible="false" />
