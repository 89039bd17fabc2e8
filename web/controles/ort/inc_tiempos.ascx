<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_tiempos" %>
<%@ Register Src="~/controles/general/popup.ascx" TagName="popup_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/ort/ort_actividades.ascx" TagName="ort_actividades_1" TagPrefix="uc" %>
<uc:popup_0 ID="pop_tiempos" runat="server" />
<asp:Label ID="lbl_agregarActividad" runat="server" />
<uc:ort_actividades_1 ID="Ort_actividades2" runat="server" />
<asp:CheckBox ID="chb_agregarTiempo" runat="server" />
<asp:TextBox ID="txt_masTiempo" runat="server" />
<asp:RequiredFieldValidator ID="rfv_masTiempo" runat="server" ControlToValidate="txt_masTiempo" Enabled="false" CssClass="vld" Text="*" />
<samtags:BotonImagen ID="bti_agregarActividad" runat="server" ImageUrl="~/images/botones/agregaractividad.gif" ToolTip="bti_agregarActividad" />
<asp:GridView ID="grvTiempos" runat="server" AutoGenerateColumns="false" CssClass="grilla" DataKeyNames="id,id_catalogo.actividad">
    <Columns>
        <asp:TemplateField HeaderText="id"><ItemTemplate><asp:Label ID="lblID" runat="server" Text='<%# Eval("[id]") %>' /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="seg_usuario_nombre" HeaderText="Técnico" />
        <asp:BoundField DataField="cat_catalogo.actividad_catalogo.actividad" HeaderText="Actividad" />
        <asp:BoundField DataField="desde_fh" HeaderText="Desde" />
        <asp:TemplateField HeaderText="Horas"><ItemTemplate><asp:TextBox ID="txtCantidad" runat="server" Width="50px" Text='<%# Eval("[duracion]") %>' /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="hasta"><ItemTemplate><samtags:FechaAvanzada ID="txtHasta" runat="server" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField HeaderText="Tempario"><ItemTemplate><asp:Label ID="lblTempario" runat="server" /></ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate><asp:ImageButton ID="bti_Eliminar" runat="server" CommandName="Delete" ImageUrl="~/images/botones/eliminar.gif" CausesValidation="false" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
<samtags:BotonImagen ID="imbGuardarTiempos" runat="server" ImageUrl="~/images/botones/imbguardartiempos.gif" ToolTip="imbGuardarTiempos" />
<asp:Label ID="lblMensajeTiempos" runat="server" />
<table id="tblTiempos" runat="server"></table>
