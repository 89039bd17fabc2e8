' Builds the home page: it signs out expired sessions and lays out the role's active home blocks
' in three columns, registering the dashboard scripts. On first load, block rows come from the
' current role's profile configuration and are dropped if they are the reminders block and the
' company doesn't use reminders. The rows are then dealt round-robin into three tables bound to
' three DataLists. On every postback, after load, the reminders block in the first column is told
' to select its active tab again.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class forms_general_inicio
    Inherits FormularioASPX

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        Me.popup = popupInterno
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The expiry check runs on every request, postbacks included, so nothing else in the page
        ' runs once the session is gone. The logout URL carries the encoded current URL so the
        ' user can be sent back.
        If web.f_bln_sesionVencida(Session.SessionID) Then
            Response.Redirect("~/forms/publica/logout.aspx?m=1&url=" & HttpUtility.UrlEncode(Request.RawUrl))
        Else
            If Not Page.IsPostBack Then
                s_cargarItems()
                ' Each script URL gets the application version as a query string, so browsers
                ' fetch a fresh copy when the version changes.
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & samm_logica.Aplicacion.f_str_version())
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "canvas", "../../js/Home/canvas.js?" & samm_logica.Aplicacion.f_str_version())
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "rgb", "../../js/Home/RGB.js?" & samm_logica.Aplicacion.f_str_version())
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "circular", "../../js/Home/graficoCircular.js?" & samm_logica.Aplicacion.f_str_version())
                ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "actualizacionHome", "../../js/Home/ActualizacionDinamica.js?" & samm_logica.Aplicacion.f_str_version())
            End If
        End If
    End Sub


    Sub s_cargarItems()
        Dim usarRecordatorios As Boolean = samm_logica.Documento.f_bol_usarRecordatorios(web.f_str_empresaActual())
        Dim dtt As DataTable
        ' Only active blocks for the current role are read, ordered by their configured order; the
        ' column aliases are the names the DataList templates bind to.
        dtt = capadatos.samm_datos.seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes("active=1 and id_perfil=" & web.f_str_rolActual, _
                                                                                     "gui_bloquehome_orden", _
                                                                       "id_bloquehome as id,gui_bloquehome_bloquehome as bloquehome,gui_bloquehome_nombrecontrol as nombrecontrol,gui_bloqueHome_urlBusqueda as urlBusqueda,gui_bloqueHome_urlNuevo as urlNuevo,gui_bloqueHome_colorModulo as color,gui_bloqueHome_filtro as filtro,gui_bloqueHome_esGenerico as generico", web.f_str_empresaActual("gui_bloque_home"))

        dtt.DefaultView.RowFilter = "nombrecontrol='recordatorios'"
        dtt.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
        ' The reminders row is filtered out only when it exists and the company has reminders
        ' turned off. If reminders stay on, the row filter is left on DefaultView, but
        ' f_dtt_partirTabla reads Rows, so every row is still placed.
        If dtt.DefaultView.Count > 0 AndAlso Not usarRecordatorios Then
            dtt.DefaultView.RowFilter = "nombrecontrol<>'recordatorios'"
            dtt = dtt.DefaultView.ToTable
        End If

        ' Splitting by index keeps the configured order across the columns, reading left to right
        ' and top to bottom.
        Dim dttitemsMenu1 As DataTable = f_dtt_partirTabla(dtt, 0)
        Dim dttitemsMenu2 As DataTable = f_dtt_partirTabla(dtt, 1)
        Dim dttitemsMenu3 As DataTable = f_dtt_partirTabla(dtt, 2)

        With dtlItemsMenu1
            .DataSource = dttitemsMenu1
            .DataBind()
        End With

        With dtlItemsMenu2
            .DataSource = dttitemsMenu2
            .DataBind()
        End With
        With dtlItemsMenu3
            .DataSource = dttitemsMenu3
            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Returns a copy of p_dtt's schema holding only the rows whose index mod 3 equals
    ''' p_int_modulo. For 7 rows, module 0 gets rows 0, 3 and 6, module 1 gets rows 1 and 4, and
    ''' module 2 gets rows 2 and 5. Values are copied column by column, so the result shares no rows
    ''' with the source.
    ''' </summary>
    Public Function f_dtt_partirTabla(ByVal p_dtt As DataTable, ByVal p_int_modulo As Integer) As DataTable
        ' Clone copies the columns only, not the rows.
        Dim dtt As DataTable = p_dtt.Clone
        Dim dtw As DataRow
        For i = 0 To p_dtt.Rows.Count - 1

            If i Mod 3 = p_int_modulo Then
                dtw = dtt.NewRow
                For j = 0 To p_dtt.Columns.Count - 1
                    dtw(j) = p_dtt.Rows(i)(j)
                Next
                dtt.Rows.Add(dtw)
            End If

        Next
        Return dtt
    End Function

    Protected Sub Page_LoadComplete1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LoadComplete
        Dim int_i As Integer = -1
        Dim int_j As Integer = -1
        ' Only the first column's DataList is searched, and only on postbacks, after all controls
        ' have loaded their state.
        If Page.IsPostBack AndAlso Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Count > 0 Then
            For i = 0 To Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls.Count - 1
                For j = 0 To Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls(i).Controls.Count - 1
                    ' The loops scan every child of every DataList item. If more than one holds
                    ' the reminders control, the last one found is used.
                    If CType(Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls(i).Controls(j).FindControl("controles_paginainicio_recordatorios"), obtetor.controles_paginaInicio_recordatorios) IsNot Nothing Then
                        int_i = i
                        int_j = j
                    End If
                Next
            Next
            If int_i > -1 And int_j > -1 AndAlso CType(Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls(int_i).Controls(int_j).FindControl("controles_paginainicio_recordatorios"), obtetor.controles_paginaInicio_recordatorios) IsNot Nothing Then
                With DirectCast(Me.Page.Form.FindControl("cph_general").FindControl("dtlItemsMenu1").Controls(int_i).Controls(int_j).FindControl("controles_paginainicio_recordatorios"), obtetor.controles_paginaInicio_recordatorios)
                    ' Asks the reminders control to select the tab its "tbp" tabs control reports
                    ' as active, so the selection carries across the postback.
                    .s_seleccionTab(DirectCast(.FindControl("tbp"), samm_controles.tabs).a_str_tabActivo)
                End With
            End If
        End If
    End Sub

End Class
