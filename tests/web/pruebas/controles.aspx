<%@ Page Language="VB" AutoEventWireup="true" Inherits="samm_web.FormularioASPX" %>
<%-- Sólo para pruebas: muestra los controles compartidos con datos de ejemplo y deja ver sus eventos en lbl_evento. --%>
<script runat="server">
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs)
        For Each l_str As String In {"uno", "dos"}
            tbp.s_crearControlTab(New LinkButton With {.ID = "lnk_" & l_str, .Text = l_str.ToUpper, .CommandArgument = l_str, .CausesValidation = False})
        Next
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        If IsPostBack Then Return
        Dim l_dtt As New System.Data.DataTable
        l_dtt.Columns.Add("id", GetType(Integer))
        l_dtt.Columns.Add("nombre")
        For l_int As Integer = 1 To 45
            l_dtt.Rows.Add(l_int, "Registro " & l_int.ToString("00"))
        Next
        gri.s_enlazar(l_dtt, False)
        bus.a_str_tabla = "seg_usuario"
        bus.a_str_campo = "nombre,usuario"
        bus.s_enlazar()
        bum.a_str_tabla = "seg_perfil"
        bum.s_enlazar()
        bum.ValorSeleccionado = "1"
        fec.FechaSeleccionada = New Date(2026, 3, 14, 9, 30, 0)
        Dim l_dtt_fechas As New System.Data.DataTable
        l_dtt_fechas.Columns.Add("fecha", GetType(Date))
        l_dtt_fechas.Columns.Add("estilo", GetType(Integer))
        l_dtt_fechas.Rows.Add(New Date(2026, 3, 10), 6)
        cld.a_dat_fechaMostrada = New Date(2026, 3, 1)
        cld.a_dat_fechaSeleccionada = New Date(2026, 3, 10)
        cld.a_dtt_fechas = l_dtt_fechas
        cld.a_datV_fechasToolTip = New ArrayList From {New Date(2026, 3, 10)}
        cld.a_strV_ToolTipXDia = New ArrayList From {"8 horas programadas"}
        cld.a_bol_mostrarToolTip = True
        tbp.a_str_tabActivo = "uno"
        txt.Texto = "Texto inicial"
        pal.Texto = "#ff0000"
        inf.a_str_textoHtml = "<b id=""inf_html"">Usuario 1</b>"
        inf.a_str_tabla = "seg_usuario"
        inf.a_int_id = 1
        inf.s_eligeTabla()
        tax.s_enlazar()
        arc.a_str_tabla = "pruebas"
        arc.a_int_id = 1
        arc.a_str_titulo = "Archivos de prueba"
        adj.str_tabla = "pruebas"
        adj.str_nombre_tabla = "pruebas"
        adj.int_id_documento = 1
        adj.s_enlazar(1)
    End Sub

    Private Sub s_evento(ByVal p_str As String)
        lbl_evento.Text = p_str
    End Sub

    Protected Sub gri_Seleccionar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("Seleccionar " & CType(e, CommandEventArgs).CommandArgument & " indice " & gri.a_int_indiceSeleccionado)
    End Sub
    Protected Sub gri_Ordenar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("Ordenar " & gri.f_dtt_tabla.Rows.Count)
    End Sub
    Protected Sub gri_Paginar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("Paginar")
    End Sub
    Protected Sub bus_seleccionar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("seleccionar " & bus.ValorSeleccionado & " " & bus.TextoSeleccionado)
    End Sub
    Protected Sub bum_seleccionar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("multiple " & bum.ValorSeleccionado)
    End Sub
    Protected Sub cld_seleccionarFecha(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("seleccionarFecha " & cld.a_dat_fechaSeleccionada.ToString("yyyy-MM-dd"))
    End Sub
    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("Tab " & CType(sender, samm_controles.tabs).a_str_tabActivo)
    End Sub
    Protected Sub btn_fecha_Click(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("fecha " & fec.FechaSeleccionada.ToString("yyyy-MM-dd HH:mm") & " texto " & fec.Texto)
    End Sub
    Protected Sub btn_popup_Click(ByVal sender As Object, ByVal e As EventArgs)
        popup.a_str_titulo = "Ventana de prueba"
        popup.a_str_control = ""
        popup.a_bol_visible = True
        AddHandler popup.aceptar, AddressOf s_aceptar
    End Sub
    Private Sub s_aceptar(ByVal sender As Object, ByVal e As EventArgs)
        s_evento("aceptar " & CType(e, CommandEventArgs).CommandName)
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If IsPostBack AndAlso popup.a_bol_visible Then AddHandler popup.aceptar, AddressOf s_aceptar
    End Sub
</script>
<html>
<head><title>Controles</title></head>
<body>
<form id="form1" runat="server">
    <asp:Label ID="lbl_evento" runat="server" />
    <samtags:Grilla ID="gri" runat="server" OnSeleccionar="gri_Seleccionar" OnOrdenar="gri_Ordenar" OnPaginar="gri_Paginar" />
    <samtags:BusquedaAvanzada ID="bus" runat="server" OnSeleccionar="bus_seleccionar" />
    <samtags:BusquedaAvanzadaMultiple ID="bum" runat="server" OnSeleccionar="bum_seleccionar" />
    <samtags:FechaAvanzada ID="fec" runat="server" />
    <asp:Button ID="btn_fecha" runat="server" OnClick="btn_fecha_Click" Text="Fecha" />
    <samtags:Calendario ID="cld" runat="server" OnSeleccionarFecha="cld_seleccionarFecha" />
    <samtags:TabsPersonalizados ID="tbp" runat="server" OnTab="tbp_Tab" />
    <samtags:TextoAvanzado ID="txt" runat="server" />
    <samtags:PaletaColores ID="pal" runat="server" />
    <samtags:Informacion ID="inf" runat="server" />
    <samtags:Taxonomia ID="tax" runat="server" />
    <samtags:Archivos ID="arc" runat="server" />
    <samtags:Adjunto ID="adj" runat="server" />
    <samtags:MenuM ID="mnu" runat="server" />
    <samtags:DocEstados ID="est" runat="server" />
    <asp:Button ID="btn_popup" runat="server" OnClick="btn_popup_Click" Text="Popup" />
</form>
</body>
</html>
