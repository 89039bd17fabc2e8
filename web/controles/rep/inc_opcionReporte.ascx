<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_inc_opcionReporte" %>
<%-- Pestaña Opciones de un reporte (rep_opcionReporte): pop_opcionReporte. --%>
<div class="div_botonesTab">
    <samtags:BotonImagen ID="bti_nuevo" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Nuevo" ToolTip="Nuevo" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_actualizar" runat="server" ImageUrl="~/img/recordar.svg" AlternateText="Actualizar" ToolTip="Actualizar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/img/buscar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" Width="20px" />
    <samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/menuAnterior.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" Width="20px" />
</div>
<asp:GridView ID="gri_opcion" runat="server" AutoGenerateColumns="false" CssClass="grilla" AllowPaging="true" PageSize="10">
    <Columns>
        <asp:TemplateField HeaderText="Id"><ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Opción"><ItemTemplate><asp:Label ID="lbl_opcionReporte" runat="server" Text='<%# Eval("opcionReporte") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Código"><ItemTemplate><asp:Label ID="lbl_opcionReporte_codigo" runat="server" Text='<%# Eval("opcionReporte_codigo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Por defecto"><ItemTemplate><asp:Label ID="lbl_defecto" runat="server" Text='<%# Eval("defecto") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
