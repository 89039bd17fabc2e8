<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_inc_campoReporte" %>
<%-- Pestaña Campos de la configuración de un reporte (rep_campoReporte): nuevo, editar y eliminar en pop_campoReporte. --%>
<div class="div_botonesTab">
    <samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" Width="20px" />
</div>
<asp:GridView ID="gri_campos" runat="server" AutoGenerateColumns="false" CssClass="grilla" AllowPaging="true" PageSize="10">
    <Columns>
        <asp:TemplateField HeaderText="Id"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Campo"><ItemTemplate><asp:Label ID="lbl_campoReporte" runat="server" Text='<%# Eval("campoReporte") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Tipo"><ItemTemplate><asp:Label ID="lbl_tipoCampoReporte" runat="server" Text='<%# Eval("tipoCampoReporte") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Tabla"><ItemTemplate><asp:Label ID="lbl_tabla" runat="server" Text='<%# Eval("tabla") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Código"><ItemTemplate><asp:Label ID="lbl_campoReporte_codigo" runat="server" Text='<%# Eval("campoReporte_codigo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Es parámetro"><ItemTemplate><asp:Label ID="lbl_esParametro" runat="server" Text='<%# Eval("esParametro") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Es serie"><ItemTemplate><asp:Label ID="lbl_esSerie" runat="server" Text='<%# Eval("esSerie") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
