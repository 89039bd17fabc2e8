' Shows one catalogue item's stock per warehouse, with editable minimum, maximum and location, and
' a paged grid of the item's movements. s_enlazar drives the flow: it first decides whether the
' current profile may see cost, then binds the stock grid with a formatted total-cost column,
' stores the item id in ViewState and binds the movements. The stored id lets the paging handler
' rebind movements on later postbacks. The save button writes each stock row back by its hidden
' id, and a grid command opens the page's shared popup for a row's location.
Imports obtetor
Imports System.Web.UI.WebControls
Imports datos = capadatos.samm_datos
Imports web = samm_web.web
Imports logica = samm_logica.Aplicacion
Imports enumerados = samm_logica
Imports System.Web.UI
Imports controles
Imports etiquetas = Resources.res_etiquetas
Imports Resources
Imports samm_web
Imports System.Web

Namespace Global.samm_controles
Partial Class controles_cat_inventario
    Inherits System.Web.UI.UserControl

#Region "Propiedades Privada"
    Private Property a_int_catalogo() As Integer
        Get
            ' Kept in ViewState so the id survives postbacks. CInt of a missing entry gives 0.
            Return CInt(ViewState("a_int_catalogo"))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_catalogo") = value
        End Set
    End Property

#End Region
    Public Sub s_enlazar(ByVal p_int_idCatalogo As Integer)
        ' Column visibility and header texts are settled before any grid is bound.
        s_validarPermisosCosto()
        ''Mostrar Existencias del Catalogo
        Dim ldtt_inventario As DataTable = datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo=" & p_int_idCatalogo & " and active=1", "", "id,gen_bodega_bodega as bodega,existenciaminima,existenciamaxima,localizacion,disponible,existencia,reservado,enordenes,costo,(select usaLocalizacion from gen_bodega where id= id_bodega)as 'local'", web.f_str_empresaActual("cat_catalogo"))

        ''Agrega Columna para que ya venga el costo_total listo
        ldtt_inventario.Columns.Add("costo_total", GetType(String))

        For Each l_row_inventario As DataRow In ldtt_inventario.Rows
            ' The general parameter formatoMoneda gives the number of decimal digits, for example
            ' "2" turns a cost of 1234.5 into 1234.50 with the culture's currency symbol and
            ' grouping. The parameter is read again for every row, and a non-numeric value makes
            ' CInt throw.
            l_row_inventario.Item("costo_total") = FormatCurrency(l_row_inventario.Item("costo"), CInt(logica.f_str_parametroGeneral(enumerados.enu_config.formatoMoneda.ToString(), "general", web.f_str_empresaActual)), , , )
        Next

        grd_inventario.DataSource = ldtt_inventario
        grd_inventario.DataBind()
        a_int_catalogo = p_int_idCatalogo
        s_cargarDococumentosAlquileres(p_int_idCatalogo)
    End Sub

    ''' <summary>
    ''' Cost is visible when a chain of lookups succeeds: the functionality of type 3 whose url is
    ''' this page, then the profile's permission row for the control inc_inventario, then its active
    ''' verCosto command of type 5, and finally an active link of that command to the profile.
    ''' </summary>
    Private Sub s_validarPermisosCosto()
        Dim l_bol_permisoEnCaliente As Boolean
        Dim ls_objeto As New enumerados.Seguridad
        Dim ls_str_url As String = ""

        Dim ldtt_funcionalidad As DataTable = Nothing
        Dim ldtt_PerfilFuncionalidad As DataTable = Nothing

        Dim ldtt_usuario As New datos.seg_usuario(web.f_int_usuarioActual)
        Dim l_int_perfil As Integer = ldtt_usuario.a_int_id_perfil
        ls_objeto.s_setPermisos(l_int_perfil)

        l_bol_permisoEnCaliente = False
        ls_str_url = CType(Page, FormularioASPX).Request.AppRelativeCurrentExecutionFilePath
        ' A path such as "~/cat/x.aspx" becomes "/cat/x.aspx". Quotes are then doubled so the path
        ' can sit inside the filter literal.
        ls_str_url = ls_str_url.Split("~"c)(1)
        ldtt_funcionalidad = datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipoFuncionalidad=3 and url='" & ls_str_url.Replace("'", "''") & "'", "", "id", web.f_str_empresaActual)
        If ldtt_funcionalidad.Rows.Count > 0 Then
            ldtt_PerfilFuncionalidad = ls_objeto.f_dtt_permisosTAB(l_int_perfil, CInt(ldtt_funcionalidad.Rows(0).Item("id")))

            If ldtt_PerfilFuncionalidad.Rows.Count > 0 Then
                Dim tablaTemp As DataView = ldtt_PerfilFuncionalidad.DefaultView
                tablaTemp.RowStateFilter = DataViewRowState.CurrentRows
                tablaTemp.RowFilter = "nombreControl='inc_inventario'"
                If tablaTemp.ToTable.Rows.Count > 0 Then

                    Dim ldtt_funcionalidadCaliente As DataTable = datos.gui_funcionalidad.f_dttgui_funcionalidades("nombreComando ='verCosto' and active=1 and id_tipofuncionalidad=5 and id_funcionalidad=" & tablaTemp.ToTable.Rows(0).Item("id_funcionalidad"), "", "id", web.f_str_empresaActual)
                    If ldtt_funcionalidadCaliente.Rows.Count > 0 Then
                        Dim ldtt_permisoCaliente As DataTable = datos.seg_perfil_funcionalidad.f_dttseg_perfil_funcionalidades("  active=1 and id_perfil=" & l_int_perfil & " and id_funcionalidad=" & ldtt_funcionalidadCaliente.Rows(0).Item("id"), "", "id", web.f_str_empresaActual)

                        ' This reduces to: a link row exists or the profile is administrator.
                        If (ldtt_permisoCaliente.Rows.Count > 0 And l_int_perfil <> enu_perfilMaster.administrador) Or l_int_perfil = enu_perfilMaster.administrador Then
                            l_bol_permisoEnCaliente = True
                        End If

                        ldtt_permisoCaliente = Nothing

                    End If

                    ldtt_funcionalidadCaliente = Nothing

                End If

                tablaTemp = Nothing
            End If
        End If

        ' Administrators see cost even when a lookup along the chain finds nothing.
        If l_int_perfil = enu_perfilMaster.administrador Then
            l_bol_permisoEnCaliente = True
        End If

        For Each l_col As DataControlField In grd_inventario.Columns
            With l_col
                ' An untranslated header has the form "resourceFile,key". The cost column is
                ' recognised by its key, and the header is then replaced with the resource text.
                If .HeaderText <> "" And .HeaderText.Contains(",") Then
                    If .HeaderText.Split(","c)(1) = "cat_catalogo_bodega_costo" Then
                        .Visible = l_bol_permisoEnCaliente
                    End If
                    .HeaderText = web.f_str_textoDesdeArchivoRecurso(.HeaderText.Split(","c)(0), .HeaderText.Split(","c)(1))
                ' On later calls the header is already translated and holds no comma, so the cost
                ' column is matched by its translated text instead.
                ElseIf .HeaderText = web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_bodega_costo") Then
                    .Visible = l_bol_permisoEnCaliente
                End If
            End With
        Next
    End Sub

    Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click
        Dim ldtt_bodega As datos.cat_catalogo_bodega
        For Each l_row As GridViewRow In grd_inventario.Rows
            ' Each row is reloaded by the id in its hidden label before the edited values are
            ' applied.
            ldtt_bodega = New datos.cat_catalogo_bodega(CInt(CType(l_row.FindControl("lbl_id"), Label).Text), web.f_int_usuarioActual)
            Try
                ldtt_bodega.a_dbl_existenciaMinima = CDbl(CType(l_row.FindControl("txt_existenciamin"), TextBox).Text)
                ldtt_bodega.a_dbl_existenciaMaxima = CDbl(CType(l_row.FindControl("txt_existenciamax"), TextBox).Text)
            Catch ex As InvalidCastException
                ' A row with an empty or unreadable minimum or maximum is not saved, and the user is told.
                ScriptManager.RegisterStartupScript(Me.Page, Me.GetType(), "errorGuardarInventario", "alert(" & System.Web.HttpUtility.JavaScriptStringEncode(res_mensajes.errorGuardar, True) & ");", True)
                ' Only this row is skipped, and the remaining rows are still saved. Because the
                ' script key is fixed, several failing rows produce a single alert per postback.
                Continue For
            End Try
            ldtt_bodega.a_str_localizacion = CType(l_row.FindControl("txt_localizacion"), TextBox).Text
            ldtt_bodega.f_strActualizar()
        Next
    End Sub

    ''' <summary>
    ''' Reuses the page's shared popup: it loads the location control with the row id as its
    ''' parameter and makes the popup visible.
    ''' </summary>
    Private Sub s_verlocalizacion(ByVal p_str_id As String)
        Dim l_frm_mensaje As FormularioASPX
        l_frm_mensaje = CType(Page, FormularioASPX)
        l_frm_mensaje.popup.a_str_titulo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gen", "localizacion")
        l_frm_mensaje.popup.a_str_control = "gen/pop_localizacion.ascx"
        l_frm_mensaje.popup.a_str_parametro = p_str_id
        l_frm_mensaje.popup.a_bol_mostrarSAMM = True
        l_frm_mensaje.popup.a_bol_visible = True
        l_frm_mensaje.Visible = True
    End Sub

    Protected Sub grd_inventario_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_inventario.RowCommand
        If e.CommandName = "local" Then
            s_verlocalizacion(CStr(e.CommandArgument))
        End If
    End Sub

    Private Sub s_cargarDococumentosAlquileres(ByVal p_int_idCatalogo As Integer)
        ' The page size comes from the user's "top" preference, and an empty value falls back to
        ' 20. For example, "50" shows fifty movements per page, while a non-numeric value makes
        ' CInt throw.
        Dim ls_str_cantidadRegistros As String = web.f_str_leerPreferencia(enumerados.enu_preferencias.top.ToString)

        If ls_str_cantidadRegistros = "" Then
            ls_str_cantidadRegistros = "20"
        End If
        For Each l_col As DataControlField In grd_movimiento.Columns
            ' Headers with a comma are translated once, so after a rebind they no longer contain
            ' one and are left alone.
            If l_col.HeaderText.Contains(",") Then
                l_col.HeaderText = samcore.Aplicacion.f_str_textoRecurso(l_col.HeaderText.Split(","c)(0), l_col.HeaderText.Split(","c)(1))
            End If
        Next
        grd_movimiento.PageSize = CInt(ls_str_cantidadRegistros)

        grd_movimiento.DataSource = datos.cat_catalogo.f_dtt_movimientosElemento(p_int_idCatalogo)
        grd_movimiento.DataBind()
    End Sub

    Protected Sub grd_movimiento_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grd_movimiento.PageIndexChanging
        ' The data source is not kept between postbacks, so the grid is queried again using the
        ' item id stored in ViewState.
        grd_movimiento.PageIndex = e.NewPageIndex
        s_cargarDococumentosAlquileres(a_int_catalogo)
    End Sub

    Protected Sub grd_inventario_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_inventario.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim ltx_existenciamin As TextBox
            Dim ltx_existenciamax As TextBox
            Dim lb_idEditar As Label
            With e.Row
                lb_idEditar = CType(.FindControl("lbl_id"), Label)
                ltx_existenciamin = CType(.FindControl("txt_existenciamin"), TextBox)
                ltx_existenciamax = CType(.FindControl("txt_existenciamax"), TextBox)

                ' The decimal count comes from formatoDecimales, for example "2" shows 5 as 5.00
                ' with the culture's separators. Saving parses this formatted text back with CDbl
                ' under the same culture.
                ltx_existenciamin.Text = FormatNumber(Convert.ToDouble(ltx_existenciamin.Text), CInt(logica.f_str_parametroGeneral(enumerados.enu_config.formatoDecimales.ToString(), "general", web.f_str_empresaActual)), , , )
                ltx_existenciamax.Text = FormatNumber(Convert.ToDouble(ltx_existenciamax.Text), CInt(logica.f_str_parametroGeneral(enumerados.enu_config.formatoDecimales.ToString(), "general", web.f_str_empresaActual)), , , )

            End With
        End If
    End Sub
End Class
End Namespace
