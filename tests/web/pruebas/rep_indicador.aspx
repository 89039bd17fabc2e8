<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_web.FormularioASPX" %>
<%@ Register TagPrefix="rep" TagName="Arbol" Src="~/controles/rep/arbol.ascx" %>
<%@ Register TagPrefix="rep" TagName="Filtro" Src="~/controles/rep/filtro.ascx" %>
<%@ Register TagPrefix="rep" TagName="ReportView" Src="~/controles/rep/reportView.ascx" %>
<%-- Sólo para pruebas: una página de reportes con el nombre al que vuelven el árbol y el filtro (rep_indicador.aspx),
     con el árbol, el filtro y el visor. --%>
<!DOCTYPE html>
<html>
<head runat="server"><title>Reportes</title></head>
<body>
    <form id="form1" runat="server">
        <table>
            <tr>
                <td valign="top"><rep:Arbol ID="arb" runat="server" /></td>
                <td valign="top">
                    <rep:Filtro ID="fil" runat="server" />
                    <rep:ReportView ID="rpv" runat="server" />
                </td>
            </tr>
        </table>
    </form>
</body>
</html>
