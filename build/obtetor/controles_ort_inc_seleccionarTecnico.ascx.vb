' Lets the user pick technicians: the cargo, grupo and zona lookups and the habilitado and
' competente radio lists narrow the busTecnicos lookup. s_ejecutarFiltro turns the current choices
' into a comma-separated list of user ids, keeps it in ViewState as a_str_tecnicosFiltrados and
' can send it with the filtrar event. On the first request, s_enlazar calls inicializarControles,
' which sets lookup filters and captions from resource files and preselects the current user's
' group. Cliente and proveedor roles only get users who are contacts of the authenticated third
' party, while other roles get the query result directly. a_str_filtroOt is appended as raw
' condition text after the technician filters, so a non-empty value must bring its own leading
' connector.
Partial Class controles_ort_inc_seleccionarTecnico
    Inherits samm_controles.Componente

    ''' <summary>
    ''' Reads and writes the busTecnicos selection, which may be a comma-separated list of ids, as
    ''' f_str_listaIds expects.
    ''' </summary>
    Public Property a_str_tecnicos() As String
        Get
            Return Me.busTecnicos.ValorSeleccionado
        End Get
        Set(ByVal value As String)
            Me.busTecnicos.ValorSeleccionado = value
        End Set
    End Property

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; when empty, inicializarControles sets competente
    ''' to no and disables it.
    ''' </summary>
    Property a_str_filtroOt() As String
        Get
            Return Me.ViewState("a_str_filtroOt")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_filtroOt") = value
        End Set
    End Property


    ''' <summary>
    ''' Written only by s_ejecutarFiltro; holds ids joined by commas, for example "7,9".
    ''' </summary>
    Property a_str_tecnicosFiltrados() As String
        Get
            Return Me.ViewState("a_str_tecnicosFiltrados")
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_tecnicosFiltrados") = value
        End Set
    End Property


    ''' <summary>
    ''' True when cargo, grupo or zona has a value above zero, or when habilitado has any selection.
    ''' </summary>
    Public ReadOnly Property a_bol_hayFiltro() As Boolean
        Get
            Return f_bol_hayFiltro()
        End Get
    End Property

    ''' <summary>
    ''' Initialises only on the first request, so postbacks do not reset the user's choices or
    ''' captions.
    ''' </summary>
    Public Overloads Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        If Not IsPostBack Then
            inicializarControles()

        End If
    End Sub

    Public Sub inicializarControles()
        ' Cargo is limited to technician positions and grupo to active groups; all three lookups
        ' are then cleared so none starts with a selection.
        Me.bus_cargo.a_str_filtros = "esTecnico=1"
        Me.bus_cargo.s_enlazar()

        Me.bus_grupo.a_str_filtros = "activo=1"
        Me.bus_grupo.s_enlazar()
        Me.bus_grupo.s_limpiar()
        Me.bus_cargo.s_limpiar()
        Me.bus_zona.s_limpiar()

        Me.lbl_usuario.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_nombre")
        Me.lbl_grupo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_grupo_grupo")
        Me.lbl_cargo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_cargo")
        Me.lbl_zona.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_zona_zona")
        Me.lbl_habilitado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_habilitado")
        Me.rbl_habilitado.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        Me.rbl_habilitado.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        Me.rbl_competente.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        Me.rbl_competente.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")

        Me.lbl_competente.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "tecnicoCompetente")

        Me.rbl_competente.Enabled = True


        ' Uses whatever habilitado value the markup preselects; for example "1" with an empty OT
        ' filter gives "habilitado=1 and seg_cargo_esTecnico=1".
        Me.busTecnicos.a_str_filtros = "habilitado=" & Me.rbl_habilitado.SelectedValue & " and seg_cargo_esTecnico=1" & a_str_filtroOt

        ' Competente defaults to yes; without an OT filter it is forced to no and locked, which
        ' keeps filtroActivosFijos empty in s_ejecutarFiltro.
        Me.rbl_competente.SelectedValue = "1"
        If Me.a_str_filtroOt = "" Then
            Me.rbl_competente.SelectedValue = "0"
            Me.rbl_competente.Enabled = False
        End If
        ' If the current user belongs to a group, that group is preselected and the filter runs
        ' with False, so filtrar is not raised during initialisation.
        Dim usuarioActual As New capadatos.samm_datos.seg_usuario(samm_web.web.f_int_usuarioActual(), samm_web.web.f_int_usuarioActual())
        If usuarioActual.a_int_id_grupo > 0 Then
            Me.bus_grupo.ValorSeleccionado = usuarioActual.a_int_id_grupo
            s_ejecutarFiltro(False)
        End If

    End Sub

    ''' <summary>
    ''' Every lookup selection re-runs the filter and raises filtrar with the new id list.
    ''' </summary>
    Protected Sub bus_cargo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_cargo.seleccionar
        s_ejecutarFiltro()
    End Sub
    Protected Sub bus_grupo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_grupo.seleccionar

        s_ejecutarFiltro()
    End Sub

    Protected Sub bus_zona_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_zona.seleccionar
        s_ejecutarFiltro()
    End Sub

    Protected Sub busTecnicos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busTecnicos.seleccionar
        s_ejecutarFiltro()
    End Sub
    Public Event seleccionar As EventHandler
    ''' <summary>
    ''' Raised from s_ejecutarFiltro with a CommandEventArgs whose name is "fil_tecnico" and whose
    ''' argument is the id list.
    ''' </summary>
    Public Event filtrar As EventHandler
    'para indicar que se ha acabado  el proceso de seleccionar tecnico
    Public Sub s_ejecutarFiltro(Optional ByVal p_bol_evento As Boolean = True)

        Dim idTerceroAutenticado As Integer = samm_logica.Perfil.f_int_terceroAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())
        Dim dttTecnicos As DataTable = Nothing
        Dim dttResultado As DataTable = Nothing
        Dim dttContactosTercero As DataTable = Nothing
        Dim dttUsuarios As DataTable = Nothing
        Dim esCliente As Boolean = samm_logica.Perfil.f_bool_esCliente(samm_web.web.f_str_rolActual(), samm_web.web.f_str_empresaUsuario())
        Dim esProveedor As Boolean = samm_logica.Perfil.f_bool_esProveedor(samm_web.web.f_str_rolActual(), samm_web.web.f_str_empresaUsuario())
        ' The branch value is later inserted into a query as condition text after " and ", so it
        ' is treated as a filter fragment, not as an id.
        Dim sucursalesAutenticado As String = samm_logica.Perfil.f_str_sucursalAutenticado(samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual())


        ' The lookup is rebound with the current filter so its options match; the same text is
        ' also the base of the user query when nothing is selected.
        Me.busTecnicos.a_str_filtroTemporal = Me.f_str_obtenerFiltro()
        Me.busTecnicos.s_enlazar()
        Dim filtroActivosFijos As String = ""

        ' The OT restriction applies only while competente is yes.
        If Me.rbl_competente.SelectedValue = "1" Then
            filtroActivosFijos = Me.a_str_filtroOt
        End If


        ' Cliente is tested first, so a role that counts as both takes this path.
        If esCliente Then
            ' A result table is built only when a positive third-party id is found.
            If idTerceroAutenticado > 0 Then

                dttResultado = New DataTable

                dttResultado.Columns.Add("id")
                Dim sucursal As String = sucursalesAutenticado
                If sucursal <> "" Then
                    ' With branches, contacts come from the contact-branch data, and the user
                    ' column is renamed so the loop below reads id_usuario in both cases.
                    dttContactosTercero = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursal("ter_contacto_id_tercero=" & idTerceroAutenticado & " and " & sucursal, "", samm_web.web.f_str_empresaActual())
                    dttContactosTercero.Columns("ter_contacto_id_usuario").ColumnName = "id_usuario"
                Else
                    dttContactosTercero = capadatos.samm_datos.ter_contacto.f_dttter_contactos(" " & " id_tercero=" & idTerceroAutenticado, "", "id,id_usuario ,seg_usuario_usuario", samm_web.web.f_str_empresaActual("ter_contacto"))


                End If

                ' An explicit technician selection takes precedence over the lookup filters; its
                ' ids are reparsed as integers before going into the query.
                If Me.busTecnicos.ValorSeleccionado <> "" Then
                    dttUsuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in(" & f_str_listaIds(Me.busTecnicos.ValorSeleccionado) & ")" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))
                Else
                    dttUsuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios((Me.busTecnicos.a_str_filtroTemporal) & " and id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))
                End If


                ' Keeps each contact whose user also appears in dttUsuarios, in contact order;
                ' contacts for users 5, 7 and 9 with users 7, 9 and 12 give 7 and 9.
                For Each dw As DataRow In dttContactosTercero.Rows
                    Dim dttv As New DataView(dttUsuarios, "id= " & dw("id_usuario").ToString(), "", DataViewRowState.CurrentRows)
                    dttTecnicos = dttv.ToTable
                    If dttTecnicos.Rows.Count > 0 Then
                        dttResultado.Rows.Add(dttResultado.NewRow)
                        dttResultado.Rows(dttResultado.Rows.Count - 1)("id") = dttTecnicos.Rows(0)("id")
                    End If
                Next
            End If
        ElseIf esProveedor Then
            ' Same intersection as for clients, but contacts always come from ter_contacto,
            ' without a branch condition.
            If idTerceroAutenticado > 0 Then
                dttResultado = New DataTable
                dttResultado.Columns.Add("id")
                dttContactosTercero = capadatos.samm_datos.ter_contacto.f_dttter_contactos(" " & " id_tercero=" & idTerceroAutenticado, "", "id,id_usuario ,seg_usuario_usuario", samm_web.web.f_str_empresaActual("ter_contacto"))

                If Me.busTecnicos.ValorSeleccionado <> "" Then
                    dttUsuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in (" & f_str_listaIds(Me.busTecnicos.ValorSeleccionado) & ")" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))
                Else
                    dttUsuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios((Me.busTecnicos.a_str_filtroTemporal) & " and id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))
                End If


                For Each dw As DataRow In dttContactosTercero.Rows
                    Dim dttv As New DataView(dttUsuarios, "id= " & dw("id_usuario").ToString(), "", DataViewRowState.CurrentRows)
                    dttTecnicos = dttv.ToTable
                    If dttTecnicos.Rows.Count > 0 Then
                        dttResultado.Rows.Add(dttResultado.NewRow)
                        dttResultado.Rows(dttResultado.Rows.Count - 1)("id") = dttTecnicos.Rows(0)("id")
                    End If
                Next
            End If

        Else
            ' Other roles take the user query result as is, with no contact intersection.
            If Me.busTecnicos.ValorSeleccionado <> "" Then
                dttResultado = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id in(" & f_str_listaIds(Me.busTecnicos.ValorSeleccionado) & ")" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))

            Else
                dttResultado = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios((Me.busTecnicos.a_str_filtroTemporal) & " and id_cargo in (select id from seg_cargo where esTecnico=1 and active=1)" & filtroActivosFijos, "", "id", samm_web.web.f_str_empresaActual("seg_usuario"))

            End If

        End If
        ' Joins the id column with commas; this becomes the value of a_str_tecnicosFiltrados.
        a_str_tecnicosFiltrados = samm_logica.Miscelanea.f_str_campoToComas(dttResultado, "id", ",")
        ' Callers pass False during initialisation and page load to update the list without
        ' notifying listeners.
        If p_bol_evento Then
            RaiseEvent filtrar(Me, New System.Web.UI.WebControls.CommandEventArgs("fil_tecnico", a_str_tecnicosFiltrados))
        End If

    End Sub

    ''' <summary>
    ''' A lookup value above zero adds a clause; for example, habilitado 1, cargo 3 and zona 0 give
    ''' "habilitado=1 and [id_cargo] =3".
    ''' </summary>
    Public Function f_str_obtenerFiltro() As String


        Dim str_resultado As String = "habilitado=" & Me.rbl_habilitado.SelectedValue

        If Me.bus_cargo.ValorSeleccionado > 0 Then
            str_resultado &= " and [id_cargo] =" & Me.bus_cargo.ValorSeleccionado
        End If

        If Me.bus_grupo.ValorSeleccionado > 0 Then
            str_resultado &= " and [id_grupo] =" & Me.bus_grupo.ValorSeleccionado
        End If

        If Me.bus_zona.ValorSeleccionado > 0 Then
            str_resultado &= " and [id_zona] =" & Me.bus_zona.ValorSeleccionado
        End If

        Return str_resultado

    End Function

    ''' <summary>
    ''' Trims each comma-separated part, parses it as an invariant integer and rewrites it, so " 4,
    ''' 12" becomes "4,12"; a blank or non-numeric part makes Integer.Parse throw, which is why
    ''' callers check for an empty selection first.
    ''' </summary>
    Private Function f_str_listaIds(ByVal p_str_valores As String) As String
        Dim ids As New System.Collections.Generic.List(Of String)
        For Each parte As String In p_str_valores.Split(","c)
            ids.Add(Integer.Parse(parte.Trim(), System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture))
        Next
        Return String.Join(",", ids.ToArray())
    End Function

    Private Function f_bol_hayFiltro() As Boolean
        If Me.bus_cargo.ValorSeleccionado > 0 Then
            Return True
        ElseIf Me.bus_grupo.ValorSeleccionado > 0 Then
            Return True
        ElseIf Me.bus_zona.ValorSeleccionado > 0 Then
            Return True
        ElseIf Me.rbl_habilitado.SelectedValue <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the lookup's base filter with the new habilitado value before re-running the filter
    ''' and raising filtrar.
    ''' </summary>
    Protected Sub rbl_habilitado_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_habilitado.SelectedIndexChanged
        Me.busTecnicos.a_str_filtros = "habilitado=" & Me.rbl_habilitado.SelectedValue & " and seg_cargo_esTecnico=1" & a_str_filtroOt
        s_ejecutarFiltro()
    End Sub


    ''' <summary>
    ''' Disables the technician search button and the three lookups and hides both radio lists;
    ''' current selections are left as they are.
    ''' </summary>
    Public Sub f_bus_tecnicos_deshabilitar()
        Me.busTecnicos.s_deshabilitar_bti_busqueda()
        Me.bus_cargo.a_bol_deshabilitar = True
        Me.bus_grupo.a_bol_deshabilitar = True
        Me.bus_zona.a_bol_deshabilitar = True
        Me.rbl_habilitado.Visible = False
        Me.rbl_competente.Visible = False

    End Sub
    ''' <summary>
    ''' se usará para los casos en que se mande a cerrar orden de trabajo u OT realizada , en esas tablas no existe habilitado
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_str_filtroHabilitado() As String
        ' Returns the raw selected value, which is an empty string when nothing is selected.
        Return Me.rbl_habilitado.SelectedValue
    End Function
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On the first request, computes the id list without raising filtrar, so
        ' a_str_tecnicosFiltrados is filled before any user action.
        If Not IsPostBack Then
            Me.s_ejecutarFiltro(False)

        End If
    End Sub


End Class
