<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/FormularioSinGrilla.master" Inherits="samm_web.forms_general_query" Title="Consola SQL" %>
<asp:Content ID="cnt_titulo" ContentPlaceHolderID="cph_tituloPagina" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" Text="Consola SQL" />
</asp:Content>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <samtags:Popup ID="popup1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <asp:DropDownList ID="drpTipoComando" runat="server">
                <asp:ListItem Value="4">Consulta</asp:ListItem>
                <asp:ListItem Value="1">Comando</asp:ListItem>
                <asp:ListItem Value="2">Ver procedimiento</asp:ListItem>
                <asp:ListItem Value="0">Archivo .sql</asp:ListItem>
            </asp:DropDownList>
            <asp:FileUpload ID="ful_archivo" runat="server" />
            <asp:Button ID="btnAceptar" runat="server" Text="Ejecutar" OnClick="btnAceptar_Click" />
            <br />
            <asp:TextBox ID="txtComando" runat="server" TextMode="MultiLine" Rows="10" Columns="100" />
            <br />
            <asp:Label ID="lblMensaje" runat="server" CssClass="vld" />
            <asp:GridView ID="GridView1" runat="server" AutoGenerateColumns="true" CssClass="grilla" />
        </ContentTemplate>
        <Triggers>
            <asp:PostBackTrigger ControlID="btnAceptar" />
        </Triggers>
    </asp:UpdatePanel>
</asp:Content>
