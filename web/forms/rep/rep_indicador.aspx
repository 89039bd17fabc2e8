<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/mas_repIndicador.master" Inherits="samm_web.FormularioASPX" Title="Reportes" %>
<%@ Register TagPrefix="rep" TagName="Arbol" Src="~/controles/rep/arbol.ascx" %>
<%@ Register TagPrefix="rep" TagName="Filtro" Src="~/controles/rep/filtro.ascx" %>
<%@ Register TagPrefix="rep" TagName="ReportView" Src="~/controles/rep/reportView.ascx" %>
<%-- La página de reportes (menú Reportes, formNuevo t=imp e imp2, y la página a la que vuelven el árbol, el filtro y los
     enlaces del visor): el árbol de categorías y reportes, el filtro del reporte elegido y el reporte. --%>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <table class="tbl_general">
        <tr>
            <td valign="top"><rep:Arbol ID="arb" runat="server" /></td>
            <td valign="top">
                <rep:Filtro ID="fil" runat="server" />
                <rep:ReportView ID="rpv" runat="server" />
            </td>
        </tr>
    </table>
</asp:Content>
