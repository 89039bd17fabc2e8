<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_pop_configuracionAtributos" %>
<%-- Mínimo, máximo y bloqueo del cierre de OT de los atributos variables del modelo. --%>
<asp:GridView ID="gri_atributos" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo">
    <Columns>
        <asp:TemplateField HeaderText="Atributo">
            <ItemTemplate><asp:Label ID="lblId" runat="server" Text='<%# Eval("id") %>' Style="display:none" /><%# Eval("cat_atributo_atributo") %></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Valor mínimo">
            <ItemTemplate><asp:TextBox ID="txt_valorMinimo" runat="server" Width="70px" Text='<%# Eval("valorMinimo") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Valor máximo">
            <ItemTemplate><asp:TextBox ID="txt_valorMaximo" runat="server" Width="70px" Text='<%# Eval("valorMaximo") %>' /></ItemTemplate>
        </asp:TemplateField>
        <asp:TemplateField HeaderText="Bloquea el cierre de la OT">
            <ItemTemplate><asp:CheckBox ID="chb_cierreot" runat="server" Checked='<%# Convert.ToString(Eval("bloquearCierreOT")) = "1" OrElse Convert.ToString(Eval("bloquearCierreOT")) = "True" %>' /></ItemTemplate>
        </asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
