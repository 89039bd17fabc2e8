<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/master/master/mas_formularioNuevo.master" Inherits="samm_controles.FormularioASPX" %>
<%-- Ítems del documento ?d= (enlace "planear nueva" de las actividades programadas de la OT): la pestaña de ítems de documentos. --%>
<script runat="server">
    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Me.Title = Resources.res_tituloPagina.forms_doc_itemDocumento
        Dim l_ctr As obtetor.Componente = CType(LoadControl("~/controles/doc/inc_detalle.ascx"), obtetor.Componente)
        pnl_items.Controls.Add(l_ctr)
        l_ctr.s_enlazar(CInt(Request.QueryString("d")))
    End Sub
</script>
<asp:Content ID="cnt_general" ContentPlaceHolderID="cph_general" runat="server">
    <asp:Panel ID="pnl_items" runat="server" />
</asp:Content>
