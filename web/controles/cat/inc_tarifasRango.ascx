<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_tarifasRango" %>
<%-- Rangos de precio de la tarifa: nuevo, eliminar el elegido (con confirmación) y guardar sin rangos cruzados. --%>
<samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" />
<asp:GridView ID="grd_tarifas" runat="server" AutoGenerateColumns="false" CssClass="grilla" HeaderStyle-CssClass="grilla_titulo" SelectedRowStyle-CssClass="grilla_seleccion">
    <Columns>
        <asp:TemplateField>
            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' Style="display:none" /><asp:LinkButton ID="lnk_seleccionar" runat="server" CommandName="Select" Text="&raquo;" CausesValidation="false" /></ItemTemplate>
        </asp:TemplateField>
<asp:TemplateField HeaderText="Desde"><ItemTemplate><asp:TextBox ID="txt_rangoInicio" runat="server" Width="80px" Text='<%# Eval("rangoInicio") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoInicio" runat="server" TargetControlID="txt_rangoInicio" FilterType="Custom, Numbers" /></ItemTemplate></asp:TemplateField>
<asp:TemplateField HeaderText="Hasta"><ItemTemplate><asp:TextBox ID="txt_rangoFin" runat="server" Width="80px" Text='<%# Eval("rangoFin") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_rangoFin" runat="server" TargetControlID="txt_rangoFin" FilterType="Custom, Numbers" /></ItemTemplate></asp:TemplateField>
<asp:TemplateField HeaderText="Precio"><ItemTemplate><asp:TextBox ID="txt_precio" runat="server" Width="80px" Text='<%# Eval("precio") %>' /><ajaxToolkit:FilteredTextBoxExtender ID="ftb_precio" runat="server" TargetControlID="txt_precio" FilterType="Custom, Numbers" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_error" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" ToolTip="Guardar" CausesValidation="false" />
