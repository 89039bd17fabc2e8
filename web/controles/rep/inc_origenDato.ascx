<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_rep_inc_origenDato" %>
<%-- Pestaña Orígenes de datos de un reporte (rep_origenDato: tabla, vista o select): pop_origenDato y su procedimiento en pop_origenDatoSP. --%>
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
        <asp:TemplateField HeaderText="Origen de datos"><ItemTemplate><asp:Label ID="lbl_origenDato" runat="server" Text='<%# Eval("origenDato") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Código"><ItemTemplate><asp:Label ID="lbl_origenDato_codigo" runat="server" Text='<%# Eval("origenDato_codigo") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Duración"><ItemTemplate><asp:Label ID="lbl_duracion" runat="server" Text='<%# Eval("duracion") %>' /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
