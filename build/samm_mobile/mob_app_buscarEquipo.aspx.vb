Imports System.Data
Imports samm_web.web
Imports capadatos
Imports Resources

Partial Class mob_app_buscarEquipo
    Inherits FormularioMobile

    ''' <summary>
    ''' Only the first request sets up the labels, and only then, if the query string carries a
    ''' numeric order id. In that case it points the back link at that order's page and loads the
    ''' grid right away. Without a valid id, nothing is searched, because the filter builder
    ''' converts the same id to an integer.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" AndAlso IsNumeric(Request.QueryString("id")) Then
                hyp_volver.NavigateUrl = "../srv/OT.aspx?id=" & Request.QueryString("id")
                s_cargarGrilla()
            End If
        End If
    End Sub


    Protected Sub bti_aceptar_Click(sender As Object, e As EventArgs) Handles bti_aceptar.Click
        s_cargarGrilla()
    End Sub

    Sub s_inicializarControles()
        lbl_titulo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "buscarEquipo") & ":"
        lbl_buscarEn.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "buscarEn") & ":"
        rbl_suc_cli.Items(1).Text = res_metadata.ter_tercero_tercero
        rbl_suc_cli.Items(0).Text = res_metadata.ter_sucursal_sucursal
        lbl_serial.Text = res_metadata.equ_equipo_equipo_serial
        lbl_codigo.Text = res_metadata.equ_equipo_equipo_codigo
        lbl_modelo.Text = res_metadata.equ_equipo_id_catalogo_equipo
        ' The catalog search control starts with no filter and lists catalog equipment. Its
        ' numeric selection later becomes the model condition in the filter.
        busqueda_mobile1.a_str_filtro = ""
        busqueda_mobile1.a_str_tabla = "cat_catalogo.equipo"
        hyp_nuevoEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "crearEquipo")
        bti_aceptar.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "buscar")
    End Sub

    Protected Sub bti_okSeleccionar_Click(sender As Object, e As EventArgs)
        ' The clicked row's link button carries the equipment id in its CommandArgument.
        s_actualizarOT(CInt(DirectCast(sender, LinkButton).CommandArgument))
    End Sub


    ''' <summary>
    ''' Runs the equipment query twice: once with only serial, code and model conditions, and once
    ''' also restricted to the order's branch or client. The grid shows only the restricted result.
    ''' The unrestricted one decides the message: for example, if serial "AB" matches two equipment
    ''' items of other clients and none of this one, the grid is empty and the "other third parties"
    ''' text appears.
    ''' </summary>
    Private Sub s_cargarGrilla()
        Dim l_str_filtro As String = f_str_filtro(False)
        Dim l_dtt_equipos As DataTable = samm_datos.equ_equipo.f_dttequ_equipos(l_str_filtro, "", "id,equipo,equipo_serial,equ_estadoEquipo_estadoEquipo as estado,ter_sucursal_sucursal as sucursal,ter_tercero_tercero as tercero", f_str_empresaActual("equ_equipo"))
        l_str_filtro = f_str_filtro(True)
        Dim l_dtt_equiposSucursal As DataTable = samm_datos.equ_equipo.f_dttequ_equipos(l_str_filtro, "", "id,equipo,equipo_serial,equ_estadoEquipo_estadoEquipo as estado,ter_sucursal_sucursal as sucursal,ter_tercero_tercero as tercero", f_str_empresaActual("equ_equipo"))

        If l_dtt_equiposSucursal.Rows.Count = 0 Then
            If l_dtt_equipos.Rows.Count > 0 Then
                If l_dtt_equipos.Rows.Count > 1 Then
                    lbl_mensajeEquipo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equiposOtrosTerceros")
                Else
                    ' With exactly one match elsewhere, the message names that item's client.
                    lbl_mensajeEquipo.Text = CStr(f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equipoOtroCliente") & ": " & l_dtt_equipos.Rows(0)("tercero"))
                End If
                ' Equipment that already exists elsewhere hides the create link so it is not
                ' duplicated.
                hyp_nuevoEquipo.Visible = False
            Else
                'Permisos
                Dim l_sec_seguridad As New samm_logica.Seguridad
                ' Permissions come from the current role; the create link appears only if that
                ' role may create equipment.
                l_sec_seguridad.s_setPermisos(CInt(f_str_rolActual()))

                hyp_nuevoEquipo.Visible = l_sec_seguridad.f_bln_tienePermiso("equ_equipo", "crear")
                ' Passes the order id on so the new-equipment page knows which order it serves.
                hyp_nuevoEquipo.NavigateUrl = "nuevoEquipo.aspx?id=" & Request.QueryString("id")
                lbl_mensajeEquipo.Text = ""
            End If
        Else
            lbl_mensajeEquipo.Text = ""
            hyp_nuevoEquipo.Visible = False
        End If

        With grv_equipos
            .DataSource = l_dtt_equiposSucursal
            .DataBind()
            ' The last grid column is visible only when searching by client (value "1").
            .Columns(.Columns.Count - 1).Visible = rbl_suc_cli.SelectedValue = "1"
        End With
    End Sub

    ''' <summary>
    ''' Each condition is appended as " and ...". Substring(4) drops the leading " and", so the
    ''' first condition keeps one leading space. With no conditions, an empty string is returned.
    ''' </summary>
    Private Function f_str_filtro(ByVal p_bol_buscarXSucursal As Boolean) As String
        ' Loads the order to read its branch and client ids; CInt throws if the id is missing.
        Dim l_doc_ot As New samm_datos.doc_documento_ot(CInt(Request.QueryString("id")), -1)
        Dim l_str_filtro As String = ""

        If p_bol_buscarXSucursal AndAlso rbl_suc_cli.SelectedItem IsNot Nothing Then
            If rbl_suc_cli.SelectedValue = "0" Then
                l_str_filtro &= " and id_sucursal=" & l_doc_ot.a_int_id_sucursal
            ElseIf rbl_suc_cli.SelectedValue = "1" Then
                l_str_filtro &= " and id_tercero=" & l_doc_ot.a_int_id_tercero_cliente
            End If
        End If
        If txt_serial.Text <> "" Then
            ' Doubling single quotes keeps the typed text inside the LIKE literal.
            l_str_filtro &= " and equipo_serial like '%" & Replace(txt_serial.Text, "'", "''") & "%'"
        End If
        If txt_codigo.Text <> "" Then
            l_str_filtro &= " and equipo_codigo like '%" & Replace(txt_codigo.Text, "'", "''") & "%'"
        End If
        If busqueda_mobile1.a_str_seleccion <> "" AndAlso IsNumeric(busqueda_mobile1.a_str_seleccion) Then
            l_str_filtro &= " and [id_catalogo.equipo]=" & busqueda_mobile1.a_str_seleccion
        End If

        If l_str_filtro = "" Then
            Return ""
        Else
            Return l_str_filtro.Substring(4)
        End If
    End Function

    Private Sub s_actualizarOT(ByVal p_int_idNuevoEquipo As Integer)
        ' Ids of zero or less do nothing and do not redirect.
        If p_int_idNuevoEquipo > 0 Then
            Dim l_doc_ot As New samm_datos.doc_documento_ot(CInt(Request.QueryString("id")), -1)
            l_doc_ot.a_int_id_equipo = p_int_idNuevoEquipo
            ' The equipment is saved on the order first, then the user returns to the order page.
            l_doc_ot.f_strActualizar(Nothing)
            Response.Redirect("../srv/OT.aspx?id=" & Request.QueryString("id"))
        End If
    End Sub
End Class
