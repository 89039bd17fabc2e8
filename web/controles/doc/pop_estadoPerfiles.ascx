<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_web.Componente" %>
<%-- Estados por perfil (051 inc_estadosPerfil; sin código en el repositorio): el parámetro es "perfil|tipo de documento";
     se marcan los estados del tipo que el perfil puede usar (samm_logica.Seguridad). --%>
<script runat="server">
    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        ViewState("parametro") = p_str_parametro
        cbl_estados.Items.Clear()
        For Each l_row As System.Data.DataRow In samm_logica.Seguridad.f_dtt_estadosPerfil(f_int_parte(0), f_int_parte(1)).Rows
            cbl_estados.Items.Add(New ListItem(Convert.ToString(l_row("estadoTipoDocumento")), CStr(l_row("id"))) With {.Selected = CInt(l_row("asignado")) = 1})
        Next
        lbl_mensaje.Text = If(cbl_estados.Items.Count = 0, samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "sinEstadosTipoDocumento"), "")
    End Sub

    Private Function f_int_parte(ByVal p_int_indice As Integer) As Integer
        Dim l_int As Integer
        Integer.TryParse(CStr(If(ViewState("parametro"), "0|0")).Split("|"c)(p_int_indice), l_int)
        Return l_int
    End Function

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs)
        Dim l_lst As New System.Collections.Generic.List(Of Integer)
        For Each l_itm As ListItem In cbl_estados.Items
            If l_itm.Selected Then l_lst.Add(CInt(l_itm.Value))
        Next
        lbl_mensaje.Text = samm_logica.Seguridad.f_str_guardarEstadosPerfil(f_int_parte(0), f_int_parte(1), l_lst, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_estadoTipoDocumento_perfil"))
        If lbl_mensaje.Text = "" Then lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
    End Sub
</script>
<asp:CheckBoxList ID="cbl_estados" runat="server" />
<samtags:BotonImagen ID="bti_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" OnClick="bti_aceptar_Click" />
<asp:Label ID="lbl_mensaje" runat="server" CssClass="lbl_mensaje" />
