' Lists the current user's quotations on a mobile page, with a filter by state, client name and
' date range. The first load fills the labels, the state dropdown and the grid using a default
' filter: the advisor is the current user and the state code is not CER or CAN. Searching builds
' the same condition with the extra clauses and raises a ViewState flag. Grid paging reads that
' flag to choose between the default and filtered condition, so later pages match whatever list is
' showing.
Imports System.Web
Imports System.Web.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports capadatos
Imports samm_web
Partial Public Class mob_app_misCots
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Kept in ViewState so it lasts across postbacks of this page. Before it is first set, the
    ''' missing entry converts to False.
    ''' </summary>
    Private Property a_bol_aplicaFiltro As Boolean
        Get
            Return ViewState.Item("a_bol_aplicaFiltro")
        End Get
        Set(ByVal p_bol_Valor As Boolean)
            ViewState.Item("a_bol_aplicaFiltro") = p_bol_Valor
        End Set
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request. Later postbacks keep the labels, dropdown items and grid
        ' contents through ViewState.
        If Not IsPostBack Then
            s_inicializarControles()
            s_cargarEstados()
            a_bol_aplicaFiltro = False
        End If
    End Sub

    Public Sub s_inicializarControles()

        lbl_estado.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_estadotipodocumento") & ":"

        lnk_menu.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        lbl_cliente.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_fecha.Text = Resources.res_metadata.doc_documento_fecha_fh
        lbl_de.Text = Resources.res_controles.desde
        lbl_a.Text = Resources.res_controles.a
        ' Same default condition that paging uses when no search has been applied.
        s_bindOts("id_usuario_asesor=" & web.f_int_usuarioActual & " and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'")

    End Sub

    Private Sub s_cargarEstados()
        With Me.drp_estado
            ' Offers only the states for id_tipoDocumento 4, leaving out the CER and CAN codes
            ' that every grid filter also excludes. The states are sorted by "orden".
            .DataSource = samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo<>'CER' and estadoTipoDocumento_codigo<>'CAN' and id_tipoDocumento=" & 4, "orden", "id,estadoTipoDocumento", web.f_str_empresaActual("doc_estadoTipoDocumento"))
            .DataTextField = "estadoTipoDocumento"
            .DataValueField = "id"
            .DataBind()
            ' Added after DataBind, so the placeholder is the last item. Its value "0" makes the
            ' filter skip the state clause.
            .Items.Add(New ListItem(Resources.res_controles.seleccione, "0"))
            .SelectedValue = "0"
        End With
    End Sub

    Public Sub s_bindOts(ByVal p_str_filtro As String)

        ' Columns are aliased (COT, estado, #, Cliente, sucursal) to give the grid its headers.
        ' Rows are ordered by date, oldest first.
        With grvCots
            .DataSource = samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones(p_str_filtro, "doc_documento_cotizacion_fecha_fh asc", "id,doc_documento_cotizacion_prefijo as [COT]" & _
                                                                                                    ",doc_documento_cotizacion_doc_estadoTipoDocumento_estadoTipoDocumento as [estado]" & _
                                                                                                    ",doc_documento_cotizacion_documento_numero as [#]" & _
                                                                                                    ",doc_documento_cotizacion_ter_tercero_cliente_tercero as Cliente" & _
                                                                                                    ",ter_sucursal_sucursal as sucursal", web.f_str_empresaActual("doc_documento.cotizacion"))
        .DataBind()
        End With
    End Sub

    Protected Sub grvOtes_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grvCots.PageIndexChanging
        ' Set before rebinding so the rebuilt data source shows the requested page.
        grvCots.PageIndex = e.NewPageIndex
        If a_bol_aplicaFiltro Then
            ' Rebuilds the filter from the current inputs, so edits made since the last search
            ' take effect here too.
            s_bindOts(f_str_filtroCOT_TEC(Me.drp_estado.SelectedValue))

        Else
            s_bindOts("id_usuario_asesor=" & web.f_int_usuarioActual & " and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'")

        End If

    End Sub

    Protected Sub btn_buscar_Click(sender As Object, e As System.EventArgs) Handles btn_buscar.Click
        s_bindOts(f_str_filtroCOT_TEC(Me.drp_estado.SelectedValue))
        ' Set after the bind, so later page changes stay on the searched list.
        a_bol_aplicaFiltro = True
    End Sub

    ''' <summary>
    ''' The dropdown's string value converts implicitly to Integer, and the placeholder "0" means
    ''' any state. An invalid date shows the message and only drops that bound, so the search still
    ''' runs.
    ''' </summary>
    Private Function f_str_filtroCOT_TEC(ByVal p_int_idEstado As Integer) As String
        Dim l_str_filtro As String
        Dim l_str_cliente As String = ""
        Dim l_str_desde As String = ""
        Dim l_str_hasta As String = ""
        If Me.txt_cliente.Text <> "" Then
            ' Doubles single quotes so the name stays inside the LIKE literal. For example, ab'c
            ' becomes ab''c.
            l_str_cliente = Me.txt_cliente.Text.Replace("'", "''")
        End If
        Me.lbl_mensaje.Text = ""
        If Me.txt_desde.Text <> "" Then
            If IsDate(Me.txt_desde.Text) Then
                l_str_desde = " and doc_documento_cotizacion_fecha_fh >= " & samm_datos.Idae.f_str_fechaBD(Me.txt_desde.Text)
            Else
                Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
            End If
        End If
        If Me.txt_hasta.Text <> "" Then
            If IsDate(Me.txt_hasta.Text) Then
                l_str_hasta = " and doc_documento_cotizacion_fecha_fh <= " & samm_datos.Idae.f_str_fechaBD(Me.txt_hasta.Text)
            Else
                Me.lbl_mensaje.Text = Resources.res_mensajes.fechaInvalida
            End If
        End If
        ' For example, with user 5, state 0, client "ab" and no dates, the result is
        ' "id_usuario_asesor=5 and ... like '%ab%'" followed by the two exclusions of CER and CAN.
        l_str_filtro = "id_usuario_asesor=" & web.f_int_usuarioActual & _
        IIf(p_int_idEstado = 0, "", " and doc_documento_cotizacion_id_estadoTipoDocumento=" & p_int_idEstado) & _
        IIf(l_str_cliente = "", "", " and doc_documento_cotizacion_ter_tercero_cliente_tercero like '%" & l_str_cliente & "%'") & _
        IIf(l_str_desde = "", "", l_str_desde) & _
        IIf(l_str_hasta = "", "", l_str_hasta) & _
        " and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_cotizacion_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'"

        Return l_str_filtro
    End Function 'f_str_filtroCOT_TEC
End Class
