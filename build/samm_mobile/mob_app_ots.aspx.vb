' A mobile page that lists work orders (doc_documento_ot) in a grid, filtered by the current
' user's role and by optional search fields. On first load it fills labels from a resource file
' and loads the state dropdown. Coordinators also get group and technician dropdowns and the
' coordinator filter; other users get a default filter built from their commercial and technician
' roles. The search button rebuilds the filter from the controls and sets a ViewState flag, so
' paging requeries with the same kind of filter. Every filter is SQL WHERE text that is handed to
' the data layer's list functions.
Imports capadatos.samm_datos.Quavavan
Imports samm_web.web
Imports capadatos.samm_datos.seg_usuario
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class mob_app_ots
    Inherits FormularioMobile
#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks. The search button sets it to True and the first
    ''' load sets it to False. Paging reads it to choose between the search filter and the default
    ''' role filter.
    ''' </summary>
    Private Property a_bol_aplicaFiltro() As Boolean
        Get
            Return ViewState("a_bol_aplicaFiltro")
        End Get
        Set(value As Boolean)
            ViewState("a_bol_aplicaFiltro") = value
        End Set
    End Property

#End Region

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request. Rebinding on postbacks would reset the dropdown
        ' selections and grid that ViewState keeps.
        If Not IsPostBack Then
            s_inicializarControles()
            s_cargarEstados()
            a_bol_aplicaFiltro = False
        End If

    End Sub

    Public Sub s_inicializarControles()

        lbl_prefijo.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_prefijo") & ":"
        lbl_numero.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_documento_numero") & ":"
        lbl_estado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "doc_documento_id_estadotipodocumento") & ":"

        lnk_menu.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        lnk_programacion.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_programacion")

        ' The coordinator check comes first. A user who is both coordinator and technician takes
        ' this branch, and f_str_filtroOT_COO adds the technician alternative itself.
        If samm_logica.Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
            tbl_coordinador.Visible = True

            ' Groups must be bound before the grid because f_str_filtroOT_COO reads drp_grupo and
            ' drp_tecnicos. On first load the user's group is preselected and the technician list
            ' is left at "0", so the initial list is limited to OTs scheduled to users of that
            ' group.
            s_bindGrupo(f_int_grupoUsuarioActual(f_int_usuarioActual))
            s_bindOts(f_str_filtroOT_COO)
        Else
            tbl_coordinador.Visible = False
            Dim l_str_filtro As String
            Dim l_str_restriccion As String = ""
            Dim l_str_filtroAdicional As String
            Dim l_str_restriccionAdicional As String = ""

            ' Excludes OTs whose state code is CER or CAN. The same pair of conditions recurs in
            ' paging, in both filter builders and in the state dropdown, so change them together.
            l_str_filtro = "doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'"

            ' Commercial users see only OTs whose quotation names them as the active advisor, and
            ' they lose the scheduling link.
            If samm_logica.Seguridad.f_bol_esComercial(f_int_usuarioActual) Then
                l_str_restriccion = "doc_documento_ot_id_documento in (select id from [doc_documento.cotizacion] where active=1 and id_usuario_asesor=" & f_int_usuarioActual & ")"
                lnk_programacion.Enabled = False
            End If
            If samm_logica.Seguridad.f_bol_esTecnico(f_int_usuarioActual) Then
                l_str_restriccionAdicional = "id in (select [id_documento.ot] from ort_programacion where id_usuario=" & f_int_usuarioActual & ")"
            End If

            ' Both restrictions are joined with OR inside parentheses, so a user who is commercial
            ' and technician sees OTs matching either one. With a single role, only that role's
            ' clause is appended. With neither role, nothing is added beyond the CER/CAN
            ' exclusion.
            l_str_filtroAdicional = ""
            If l_str_restriccion <> "" Then
                If l_str_restriccionAdicional <> "" Then
                    l_str_filtroAdicional = " and (" & l_str_restriccion
                    l_str_filtroAdicional = l_str_filtroAdicional & " or " & l_str_restriccionAdicional & ")"

                Else
                    l_str_filtroAdicional = " and " & l_str_restriccion
                End If
            Else
                If l_str_restriccionAdicional <> "" Then
                    l_str_filtroAdicional = " and " & l_str_restriccionAdicional
                End If
            End If


            s_bindOts(l_str_filtro & l_str_filtroAdicional)
        End If

    End Sub

    ''' <summary>
    ''' Lists the states of document type 2 except CER and CAN, ordered by "orden". The
    ''' "-seleccione-" item with value 0 is appended last and selected; both filter builders treat 0
    ''' as "no state filter".
    ''' </summary>
    Private Sub s_cargarEstados()
        With drp_estado
            .DataSource = capadatos.samm_datos.doc_estadoTipoDocumento.f_dttdoc_estadoTipoDocumentos("estadoTipoDocumento_codigo<>'CER' and estadoTipoDocumento_codigo<>'CAN' and id_tipoDocumento=" & 2, "orden", "id,estadoTipoDocumento", f_str_empresaActual("doc_estadoTipoDocumento"))
            .DataTextField = "estadoTipoDocumento"
            .DataValueField = "id"
            .DataBind()

            .Items.Add(New ListItem("-seleccione-", "0"))
            .SelectedValue = "0"

        End With
    End Sub

    ''' <summary>
    ''' Queries and binds the grid with the given WHERE text, sorted by OT date ascending and
    ''' restricted to the current company. The aliases [OTT], [estado], [#] and the others become
    ''' the grid's column names.
    ''' </summary>
    Public Sub s_bindOts(ByVal p_str_filtro As String)

        With grvOtes
            .DataSource = capadatos.samm_datos.doc_documento_ot.f_dttdoc_documento_otes(p_str_filtro, "doc_documento_ot_fecha_fh asc", "id,doc_documento_ot_prefijo as [OTT],doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento as [estado],doc_documento_ot_documento_numero as [#],doc_documento_ot_ter_tercero_cliente_tercero as Cliente,ter_sucursal_sucursal as sucursal,direccionUbicacion as direccion,id_equipo,enTaller,equ_equipo_equipo as Equipo", f_str_empresaActual("doc_documento.ot"))
            .DataBind()
        End With

    End Sub

    ''' <summary>
    ''' The grid is requeried on every page change. Coordinators get the coordinator filter even
    ''' before a search. Other users who have searched get the search filter, rebuilt from the
    ''' current text boxes and dropdown rather than the values at search time. Everyone else gets
    ''' the default filter, which is duplicated from s_inicializarControles.
    ''' </summary>
    Protected Sub grvOtes_PageIndexChanging(sender As Object, e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grvOtes.PageIndexChanging
        grvOtes.PageIndex = e.NewPageIndex

        If a_bol_aplicaFiltro OrElse samm_logica.Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
            If samm_logica.Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
                s_bindOts(f_str_filtroOT_COO())
            Else
                s_bindOts(f_str_filtroOT_TEC(txt_prefijo.Text, txt_numero.Text, drp_estado.SelectedValue))
            End If
        Else
            Dim l_str_filtro As String
            Dim l_str_restriccion As String = ""
            Dim l_str_filtroAdicional As String
            Dim l_str_restriccionAdicional As String = ""

            l_str_filtro = "doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'"

            If samm_logica.Seguridad.f_bol_esComercial(f_int_usuarioActual) Then
                l_str_restriccion = "doc_documento_ot_id_documento in (select id from [doc_documento.cotizacion] where active=1 and id_usuario_asesor=" & f_int_usuarioActual & ")"
            End If
            If samm_logica.Seguridad.f_bol_esTecnico(f_int_usuarioActual) Then
                l_str_restriccionAdicional = "id in (select [id_documento.ot] from ort_programacion where id_usuario=" & f_int_usuarioActual & ")"
            End If

            l_str_filtroAdicional = ""
            If l_str_restriccion <> "" Then
                If l_str_restriccionAdicional <> "" Then
                    l_str_filtroAdicional = " and (" & l_str_restriccion
                    l_str_filtroAdicional = l_str_filtroAdicional & " or " & l_str_restriccionAdicional & ")"

                Else
                    l_str_filtroAdicional = " and " & l_str_restriccion
                End If
            Else
                If l_str_restriccionAdicional <> "" Then
                    l_str_filtroAdicional = " and " & l_str_restriccionAdicional
                End If
            End If


            s_bindOts(l_str_filtro & l_str_filtroAdicional)
        End If


    End Sub

    Protected Sub btn_buscar_Click(sender As Object, e As EventArgs) Handles btn_buscar.Click

        If samm_logica.Seguridad.f_bol_esCoordinador(f_int_usuarioActual) Then
            s_bindOts(f_str_filtroOT_COO())
        Else
            s_bindOts(f_str_filtroOT_TEC(txt_prefijo.Text, txt_numero.Text, drp_estado.SelectedValue))
        End If

        ' Set after binding; subsequent paging then reuses the search filter for non-coordinators.
        a_bol_aplicaFiltro = True
    End Sub

    ''' <summary>
    ''' Starts from "1=1 " so the appended " and ..." clauses have a left operand when the user has
    ''' no role restriction. Example with no roles, prefix "A'B", number "12x" and state 3: "1=1
    ''' and doc_documento_ot_prefijo='A''B' and doc_documento_ot_documento_numero=12 and
    ''' doc_documento_ot_id_estadoTipoDocumento=3" followed by the CER/CAN exclusion. Val stops at
    ''' the first non-numeric character, and Val("abc") gives 0.
    ''' </summary>
    Private Function f_str_filtroOT_TEC(ByVal p_str_prefijo As String, ByVal p_str_numero As String, ByVal p_int_idEstado As Integer) As String
        Dim l_str_filtro As String
        Dim l_str_restriccion As String = ""
        Dim l_str_filtroAdicional As String
        Dim l_str_restriccionAdicional As String = ""

        If samm_logica.Seguridad.f_bol_esComercial(f_int_usuarioActual) Then
            l_str_restriccion = "doc_documento_ot_id_documento in (select id from [doc_documento.cotizacion] where active=1 and id_usuario_asesor=" & f_int_usuarioActual & ")"
        End If
        If samm_logica.Seguridad.f_bol_esTecnico(f_int_usuarioActual) Then
            l_str_restriccionAdicional = "id in (select [id_documento.ot] from ort_programacion where id_usuario=" & f_int_usuarioActual & ")"
        End If

        l_str_filtroAdicional = "1=1 "
        If l_str_restriccion <> "" Then
            If l_str_restriccionAdicional <> "" Then
                l_str_filtroAdicional = " (" & l_str_restriccion
                l_str_filtroAdicional = l_str_filtroAdicional & " or " & l_str_restriccionAdicional & ")"

            Else
                l_str_filtroAdicional = " " & l_str_restriccion
            End If
        Else
            If l_str_restriccionAdicional <> "" Then
                l_str_filtroAdicional = " " & l_str_restriccionAdicional
            End If
        End If

        ' An empty prefix or number and a state of 0 each add nothing. IIf evaluates both
        ' branches, so Replace and Val run even when their text is discarded.
        l_str_filtro = l_str_filtroAdicional & _
                        IIf(p_str_prefijo = "", "", " and doc_documento_ot_prefijo='" & Replace(p_str_prefijo, "'", "''") & "'") & _
                        IIf(p_str_numero = "", "", " and doc_documento_ot_documento_numero=" & Val(p_str_numero)) & _
                        IIf(p_int_idEstado = 0, "", " and doc_documento_ot_id_estadoTipoDocumento=" & p_int_idEstado)

        l_str_filtro = l_str_filtro & " and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'"

        f_str_filtroOT_TEC = l_str_filtro

    End Function

    ''' <summary>
    ''' Builds the coordinator's filter from the fec query string, the search boxes, the state,
    ''' branch, group and technician dropdowns, and the user's roles.
    ''' </summary>
    Private Function f_str_filtroOT_COO() As String

        Dim f_str_filtro_Aux As String

        Dim l_dte_fechaInicial As Date

        ' Year 1900 marks "no date". When fec is given it is parsed with CDate, which throws if
        ' the text is not a date.
        l_dte_fechaInicial = New Date(1900, 1, 1)
        If Request.QueryString("fec") <> "" Then
            l_dte_fechaInicial = CDate(Request.QueryString("fec"))
        End If

        Dim l_str_filtroOT As String = ""
        Dim l_int_estadoOT As Integer = 0
        ' Only a positive state id is used. CInt throws if the selected value is not numeric.
        If drp_estado.SelectedValue <> "" Then
            If CInt(drp_estado.SelectedValue) > 0 Then
                l_int_estadoOT = drp_estado.SelectedValue
            End If
        End If


        ' The scheduling subquery is built only when a date, prefix or number is present. The date
        ' limits scheduled starts to between the day and the next day, inclusive. Prefix and
        ' number are appended after the closing parenthesis, so they apply to the OT. With no
        ' date, the subquery still requires the OT to have at least one ort_programacion row.
        If l_dte_fechaInicial.Year <> 1900 Or txt_prefijo.Text <> "" Or txt_numero.Text <> "" Then
            l_str_filtroOT = "id in (select [id_documento.ot] from ort_programacion where 1=1 " & _
                             IIf(l_dte_fechaInicial.Year = 1900, "", " and ort_programacion.desde_fh>=" & f_str_fechaBD(l_dte_fechaInicial)) & _
                             IIf(l_dte_fechaInicial.Year = 1900, "", " and ort_programacion.desde_fh<=" & f_str_fechaBD(l_dte_fechaInicial.AddDays(1))) & _
                             ")" & _
                             IIf(txt_prefijo.Text = "", "", " and doc_documento_ot_prefijo='" & Replace(txt_prefijo.Text, "'", "''") & "'") & _
                             IIf(txt_numero.Text = "", "", " and doc_documento_ot_documento_numero=" & Val(txt_numero.Text))
        End If


        ' " and " is inserted only when earlier text exists, so the state clause can open the
        ' filter.
        l_str_filtroOT = l_str_filtroOT & _
                         IIf(l_int_estadoOT = 0, "", _
                             IIf(l_str_filtroOT = "", "", " and ") & _
                                  " doc_documento_ot_id_estadoTipoDocumento = " & l_int_estadoOT)
        ' The CER/CAN exclusion is always appended, so from here on the filter is non-empty and
        ' later clauses can start with " and ".
        l_str_filtroOT = l_str_filtroOT & _
                             IIf(l_str_filtroOT = "", "", " and ") & _
                                  " doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'"

        ' The branch dropdown has items only after a client search. Before that its value is empty
        ' and this filter is skipped.
        If drp_sucursal.SelectedValue <> "" Then
            If CInt(drp_sucursal.SelectedValue) > 0 Then
                l_str_filtroOT = l_str_filtroOT & " and id_sucursal=" & drp_sucursal.SelectedValue
            End If
        End If

        ' A chosen technician takes precedence over the group. A group matches OTs scheduled to
        ' any active user in it.
        If drp_tecnicos.SelectedValue <> "" AndAlso CInt(drp_tecnicos.SelectedValue) > 0 Then
            l_str_filtroOT = l_str_filtroOT & " and id in (select [id_documento.ot] from ort_programacion where id_usuario=" & drp_tecnicos.SelectedValue & ")"
        ElseIf drp_grupo.SelectedValue <> "" AndAlso CInt(drp_grupo.SelectedValue) > 0 Then
            l_str_filtroOT = l_str_filtroOT & " and id in (select [id_documento.ot] from ort_programacion where id_usuario in (select id from seg_usuario where active=1 and id_grupo=" & drp_grupo.SelectedValue & "))"
        End If

        ' Si es técnico y coordinador, se buscan todas las OT que estén asignadas al coordinador o a su gente o estén asignadas a él solo 
        If samm_logica.Seguridad.f_bol_esTecnico(f_int_usuarioActual) Then
            l_str_filtroOT = l_str_filtroOT & " and (id_usuario_coordinador=" & f_int_usuarioActual & _
                                              " or id in (select [id_documento.ot] from ort_programacion where id_usuario=" & f_int_usuarioActual & "))"
        Else
            ' Coordinators who are not technicians see only OTs where they are the coordinator.
            l_str_filtroOT = l_str_filtroOT & " and id_usuario_coordinador=" & f_int_usuarioActual
        End If

        f_str_filtro_Aux = l_str_filtroOT

        f_str_filtroOT_COO = f_str_filtro_Aux

    End Function

    Protected Sub btn_cliente_Click(sender As Object, e As EventArgs) Handles btn_cliente.Click
        s_bindSucursales(txt_cliente.Text)
    End Sub
    ''' <summary>
    ''' Fills the branch dropdown with branches whose client name contains the given text, sorted by
    ''' the client's short name. The first row of each client shows "short - branch"; following rows
    ''' of the same client show "___branch". Example: (ACME, Norte), (ACME, Sur), (BETA, Centro)
    ''' gives "ACME - Norte", "___Sur", "BETA - Centro". This relies on the sort placing a client's
    ''' rows next to each other.
    ''' </summary>
    Private Sub s_bindSucursales(ByVal p_str_cliente As String)
        Dim l_dtt_enties As DataTable = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("ter_tercero_tercero like '%" & Replace(p_str_cliente, "'", "''") & "%'", "ter_tercero_tercero_nombreCorto", "id,sucursal,ter_tercero_tercero_nombreCorto as corto", f_str_empresaActual("ter_sucursal"))
        Dim l_str_entidad As String = ""

        For Each l_drw_entidad As DataRow In l_dtt_enties.Rows

            If l_str_entidad = l_drw_entidad("corto") Then
                ' Only the in-memory DataTable is changed; nothing is written back.
                l_drw_entidad("sucursal") = "___" & l_drw_entidad("sucursal")
            Else
                l_drw_entidad("sucursal") = l_drw_entidad("corto") & " - " & l_drw_entidad("sucursal")
                l_str_entidad = l_drw_entidad("corto")
            End If
        Next
        drp_sucursal.DataSource = l_dtt_enties
        drp_sucursal.DataTextField = "sucursal"
        drp_sucursal.DataValueField = "id"
        drp_sucursal.DataBind()
        drp_sucursal.Items.Add(New ListItem("-seleccione-", "0"))
        drp_sucursal.SelectedValue = "0"

    End Sub

    ''' <summary>
    ''' Loads the user record by id and returns its group id. The caller treats a value of 0 or less
    ''' as "no group".
    ''' </summary>
    Private Function f_int_grupoUsuarioActual(ByVal p_int_idUsuario As Integer) As Integer
        Dim l_obj_usuario As New capadatos.samm_datos.seg_usuario(p_int_idUsuario, -1)
        Dim l_int_grupo As Integer
        l_int_grupo = l_obj_usuario.a_int_id_grupo

        Return l_int_grupo

    End Function

    ''' <summary>
    ''' Binds every group of the company, then appends the "-seleccione-" item with value 0. On
    ''' first load with a positive group, that group is selected and the technician list is narrowed
    ''' to it; otherwise all technicians are listed.
    ''' </summary>
    Private Sub s_bindGrupo(ByVal p_int_grupoUsuarioActual As Integer)
        Dim l_dtt_grupo As DataTable = capadatos.samm_datos.seg_grupo.f_dttseg_grupos("", "", "id,grupo", f_str_empresaActual("seg_grupo"))
        drp_grupo.DataSource = l_dtt_grupo
        drp_grupo.DataTextField = "grupo"
        drp_grupo.DataValueField = "id"
        drp_grupo.DataBind()
        drp_grupo.Items.Add(New ListItem("-seleccione-", "0"))
        If Not IsPostBack And p_int_grupoUsuarioActual > 0 Then
            drp_grupo.SelectedValue = p_int_grupoUsuarioActual
            s_seleccionarGrupo(p_int_grupoUsuarioActual)
        Else
            drp_grupo.SelectedValue = "0"
            s_bindTecnico("")
        End If

    End Sub

    ''' <summary>
    ''' Adds " and " to a non-empty caller filter, then lists only users whose cargo is technical,
    ''' sorted by name, with "-seleccione-" (value 0) selected.
    ''' </summary>
    Private Sub s_bindTecnico(ByVal p_str_filtro As String)
        If p_str_filtro <> "" Then p_str_filtro = p_str_filtro & " and "
        Dim l_dtt_tecnicos As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios(p_str_filtro & " seg_cargo_estecnico=1", "nombre", "id,nombre", f_str_empresaActual("seg_usuario"))
        drp_tecnicos.DataSource = l_dtt_tecnicos
        drp_tecnicos.DataTextField = "nombre"
        drp_tecnicos.DataValueField = "id"
        drp_tecnicos.DataBind()

        drp_tecnicos.Items.Add(New ListItem("-seleccione-", "0"))
        drp_tecnicos.SelectedValue = "0"
    End Sub

    Protected Sub btn_grupo_Click(sender As Object, e As EventArgs) Handles btn_grupo.Click

        If drp_grupo.SelectedValue <> "" Then
            ' The string value is converted to a number for the comparison, so "0" and
            ' "-seleccione-" leave the technician list unchanged.
            If drp_grupo.SelectedValue > 0 Then
                s_seleccionarGrupo(drp_grupo.SelectedValue)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Narrows the technician dropdown to one group through the filter "id_grupo=N". This also
    ''' resets any technician selection.
    ''' </summary>
    Private Sub s_seleccionarGrupo(ByVal p_int_idGrupo As Integer)

        Dim l_str_filtro As String
        l_str_filtro = "id_grupo=" & p_int_idGrupo
        s_bindTecnico(l_str_filtro)

    End Sub

#End Region

End Class
