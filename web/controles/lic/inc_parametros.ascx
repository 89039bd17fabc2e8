<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_lic_inc_parametros" %>
<%-- Pestaña de las licencias (023): los valores de los parámetros del catálogo de la licencia y si son parte del serial. --%>
<asp:GridView ID="grvValores" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="El catálogo de la licencia no tiene parámetros">
    <Columns>
        <asp:TemplateField HeaderText="Parámetro">
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Visible="false" /><%# Eval("parametro") %></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Valor"><ItemTemplate><asp:TextBox ID="txtValor" runat="server" Text='<%# Eval("valor") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Parte del serial"><ItemTemplate><asp:CheckBox ID="chk_esParteSerial" runat="server" Checked='<%# Eval("esparte") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
