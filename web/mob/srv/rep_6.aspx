<%@ Page Language="VB" AutoEventWireup="false" Inherits="samm_mobile.mob_srv_rep_6" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Gestión de mantenimiento</title><meta name="viewport" content="width=device-width" /></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" /><br />
<asp:HyperLink ID="HyperLink2" runat="server" /><br />
<asp:HyperLink ID="HyperLink1" runat="server" /><br />
<asp:HyperLink ID="hpr_volver" runat="server" /><br />
<asp:HyperLink ID="hpr_siguiente" runat="server" /><br />
<asp:Label ID="lbl_paso6" runat="server" /><br />
<asp:Label ID="lbl_otT" runat="server" /><br />
<asp:Label ID="lbl_clienteT" runat="server" /><br />
<asp:Label ID="lblOT" runat="server" /><br />
<asp:Label ID="lblCliente" runat="server" /><br />
<asp:Label ID="lbl_checkList" runat="server" /><br />
<asp:DropDownList ID="drp_checkList" runat="server" AutoPostBack="true" /><br />
<asp:CheckBox ID="chb_mostrarSugeridos" runat="server" AutoPostBack="true" /><br />
<asp:Label ID="lbl_mostrarSugeridos" runat="server" /><br />
<asp:GridView ID="gri_check" runat="server" AutoGenerateColumns="false">
    <Columns>
        <asp:TemplateField><ItemTemplate><asp:Label ID="lbl_idCheck" runat="server" Text='<%# Eval("id_check") %>' style="display:none" /><%# Eval("check_checkList") %></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView><br />
<asp:Button ID="bti_eliminar" runat="server" /><br />
<samtags:FechaMobile ID="FechaCopia" runat="server" /><br />
<asp:CheckBox ID="chb_fechas" runat="server" AutoPostBack="true" /><br />
<asp:Label ID="lbl_copiarFechas" runat="server" /><br />
<asp:GridView ID="dtlDatos" runat="server" AutoGenerateColumns="false" ShowHeader="false" ClientIDMode="AutoID">
    <Columns>
        <asp:TemplateField><ItemTemplate>
            <table id="tblDato" runat="server">
                <tr id="trSeccion" runat="server"><td id="tdSeccion" runat="server"><%# Eval("cat_atributo_atributo") %></td></tr>
                <tr id="trDato" runat="server">
                    <td id="tdIzq" runat="server"><asp:Label ID="lbl_atributo" runat="server" Text='<%# Eval("cat_atributo_atributo") %>' />
                        <asp:Label ID="lblIdAtributo" runat="server" style="display:none" /><asp:TextBox ID="lblID" runat="server" style="display:none" /></td>
                    <td id="tdDer" runat="server">
                        <asp:TextBox ID="txtValor" runat="server" />
                        <asp:TextBox ID="txtValorNumerico" runat="server" />
                        <asp:DropDownList ID="drpValor" runat="server" />
                        <asp:CheckBoxList ID="chbValores" runat="server" />
                        <asp:TextBox ID="txtDescList" runat="server" Visible="false" />
                        <samtags:FechaMobile ID="fecValor" runat="server" />
                    </td>
                </tr>
                <tr id="trTomaDato" runat="server"><td id="td_tomaDato" runat="server" colspan="2"><samtags:FechaMobile ID="fecTomaDato" runat="server" /></td></tr>
            </table>
        </ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView><br />
<asp:Button ID="btnAceptar" runat="server" /><br />
<asp:Label ID="lbl_mensaje" runat="server" /><br />
</form>
</body>
</html>
