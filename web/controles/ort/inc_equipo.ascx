<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_ort_inc_equipo" %>
<%@ Register Src="~/controles/general/busquedaAvanzada.ascx" TagName="busquedaAvanzada_0" TagPrefix="uc" %>
<%@ Register Src="~/controles/general/tabsPersonalizados.ascx" TagName="tabsPersonalizados_1" TagPrefix="uc" %>
<%@ Register Src="~/controles/ort/inc_fallas.ascx" TagName="inc_fallas_2" TagPrefix="uc" %>
<%@ Register Src="~/controles/ort/ort_variables.ascx" TagName="ort_variables_3" TagPrefix="uc" %>
<%@ Register Src="~/controles/ort/inc_tiempos.ascx" TagName="inc_tiempos_4" TagPrefix="uc" %>
<%@ Register Src="~/controles/doc/inc_pendientes.ascx" TagName="inc_pendientes_5" TagPrefix="uc" %>
<%@ Register Src="~/controles/ort/ort_reporteTecnico_equipo.ascx" TagName="ort_reporteTecnico_equipo_6" TagPrefix="uc" %>
<asp:Label ID="lbl_ot" runat="server" />
<uc:busquedaAvanzada_0 ID="busOts" runat="server" a_str_tabla="doc_documento_ot" a_str_campo="documento_numero" />
<asp:Label ID="lbl_equipos" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_equipo" runat="server" a_str_tabla="equ_equipo" a_str_campo="equipo" />
<asp:Label ID="lbl_ots" runat="server" />
<asp:DropDownList ID="drp_ots" runat="server" AutoPostBack="true" />
<asp:Label ID="lbl_tipo_ot" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tipo_ots" runat="server" a_str_tabla="doc_subtipoDocumento" />
<table><tr id="tr_tipo_ot" runat="server"><td></td></tr></table>
<asp:Label ID="lbl_tiposervicio" runat="server" />
<uc:busquedaAvanzada_0 ID="bus_tipoServicio" runat="server" a_str_tabla="gen_tipoServicio" />
<table><tr id="tr_nuevaOt" runat="server"><td></td></tr></table>
<samtags:BotonImagen ID="bti_crearOT" runat="server" ImageUrl="~/images/botones/crearot.gif" ToolTip="bti_crearOT" />
<asp:Label ID="lbl_mensaje" runat="server" />
<table id="tbl_nuevaOT" runat="server"></table>
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/images/botones/eliminar.gif" ToolTip="bti_eliminar" />
<asp:GridView ID="grs_otsEquipos" runat="server" AutoGenerateColumns="false" CssClass="grilla" SelectedRowStyle-CssClass="grilla_seleccion">
    <Columns>
        <asp:TemplateField HeaderText="doc_documento_ot_pruebachecklist_id_documento_ot"><ItemTemplate><asp:LinkButton ID="lnk_documento" runat="server" CommandName='<%# Eval("ot") %>' CommandArgument='<%# Eval("id") %>' Text='<%# Eval("documento") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField>
        <asp:BoundField DataField="equipo" HeaderText="doc_documento_ot_id_equipo" />
    </Columns>
</asp:GridView>
<uc:tabsPersonalizados_1 ID="tab_equi" runat="server" />
<uc:inc_fallas_2 ID="ort_fallas1" runat="server" />
<uc:ort_variables_3 ID="inc_variables" runat="server" />
<uc:inc_tiempos_4 ID="ort_tiempo1" runat="server" />
<uc:inc_pendientes_5 ID="ort_pendiente1" runat="server" />
<uc:ort_reporteTecnico_equipo_6 ID="ort_reporte" runat="server" />
