<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_inc_indicador" %>
<%-- Pestaña Indicadores de un reporte (rep_indicador): pop_indicador. --%>
<div class="div_botonesTab">
    <samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_EditarSP" runat="server" ImageUrl="~/img/logo.svg" AlternateText="Procedimiento" ToolTip="Procedimiento" CausesValidation="false" Width="20px" />
</div>
<asp:GridView ID="gri_origen" runat="server" AutoGenerateColumns="false" CssClass="grilla">
    <Columns>
        <asp:TemplateField HeaderText="Id"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Indicador"><ItemTemplate><asp:Label ID="lbl_indicador" runat="server" Text='<%# Eval("indicador") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Código"><ItemTemplate><asp:Label ID="lbl_indicador_codigo" runat="server" Text='<%# Eval("indicador_codigo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Título"><ItemTemplate><asp:Label ID="lbl_titulo" runat="server" Text='<%# Eval("titulo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Descripción"><ItemTemplate><asp:Label ID="lbl_descripcion" runat="server" Text='<%# Eval("descripcion") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Cabecera"><ItemTemplate><asp:Label ID="lbl_cabecera" runat="server" Text='<%# Eval("cabecera") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
