<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.Componente" %>
<%-- Bloque de inicio "Elementos sugeridos": los pendientes sin descartar (doc_pendienteDocumento) por cliente y tipo de
     documento destino; "Ver" abre sus documentos sugeridos (doc/pop_documentosSugeridos.ascx) en la ventana de la página. --%>
<script runat="server">
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If IsPostBack Then Return
        grd_sugeridos.DataSource = capadatos.Idae.f_dtt_consultar("select t.tercero, y.tipoDocumento, count(*) as pendientes, concat(y.tipoDocumento, '|', t.id, '|') as parametro " &
            "from doc_pendienteDocumento p join doc_documento d on d.id = p.id_documento join ter_tercero t on t.id = d.id_tercero_cliente join doc_tipoDocumento y on y.id = p.id_tipoDocumento " &
            "where p.active = 1 and p.olvidar = 0 group by t.id, t.tercero, y.id, y.tipoDocumento order by t.tercero, y.tipoDocumento")
        grd_sugeridos.DataBind()
    End Sub

    Protected Sub grd_sugeridos_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs)
        With CType(Page, samm_web.FormularioASPX).popup
            .a_str_titulo = CStr(e.CommandArgument).Split("|"c)(0)
            .a_str_control = "doc/pop_documentosSugeridos.ascx"
            .a_str_parametro = CStr(e.CommandArgument)
            .a_bol_visible = True
        End With
    End Sub
</script>
<asp:GridView ID="grd_sugeridos" runat="server" AutoGenerateColumns="false" CssClass="grilla" EmptyDataText="No hay elementos sugeridos." OnRowCommand="grd_sugeridos_RowCommand">
    <Columns>
        <asp:BoundField DataField="tercero" HeaderText="Cliente" />
        <asp:BoundField DataField="tipoDocumento" HeaderText="Documento" />
        <asp:BoundField DataField="pendientes" HeaderText="Pendientes" />
        <asp:TemplateField><ItemTemplate><asp:LinkButton ID="lnk_ver" runat="server" CommandName="ver" CommandArgument='<%# Eval("parametro") %>' Text="Ver" /></ItemTemplate></asp:TemplateField>
    </Columns>
</asp:GridView>
