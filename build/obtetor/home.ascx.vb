Imports System.Data
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports capadatos
Imports samm_web
Imports samm_controles
Partial Public Class controles_home
    Inherits Componente
    ''' <summary>
    ''' Name of the extra column that s_modificarTextosUsuario adds. After its column swap, this
    ''' column holds the original user ids and the grouped field's own column holds user names.
    ''' s_seleccionTab reads the id back from this column to build each row's link filter.
    ''' </summary>
    Private Const COL_IDUSUARIO As String = "columnaidusuario"
    ''' <summary>
    ''' Source table or view of the block, kept in ViewState so it survives postbacks.
    ''' s_cargarControles sets it from the first detail row's gui_bloquehome_nombreControl. Every
    ''' grouping query, resource lookup and form link uses it. A value with a "." is turned into a
    ''' name with "_" wherever it becomes part of a URL or a column prefix.
    ''' </summary>
    Public Property a_str_tabla As String
        Get
            Return CType(ViewState("a_str_tabla"), String)
        End Get
        Set(value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property
    ''' <summary>
    ''' Base filter of the block, with [USUARIOACTUAL] already replaced by the current user id.
    ''' f_str_obtenerFiltro starts from it, or from "1=1 " when it is empty. s_cargarDatatable also
    ''' copies it to a hidden field when a tab has no results.
    ''' </summary>
    Public Property a_str_filtro As String
        Get
            Return CType(ViewState("a_str_filtro"), String)
        End Get
        Set(value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property
    ''' <summary>
    ''' Whether the user has explicitly run a search. An unset ViewState entry converts to False.
    ''' While it is True, s_seleccionTab looks up the single record when a tab returns exactly one
    ''' group with count 1.
    ''' </summary>
    Public Property a_bol_aplicaFiltro As Boolean
        Get
            Return CType(ViewState("a_bol_aplicaFiltro"), Boolean)
        End Get
        Set(value As Boolean)
            ViewState("a_bol_aplicaFiltro") = value
        End Set
    End Property

    ''' <summary>
    ''' Set by s_consultar. It is True only when the search came from bti_filtro, and only then may
    ''' a single matching record cause a redirect to its form.
    ''' </summary>
    Public Property a_bol_redireccionarRegistro As Boolean
        Get
            Return CType(ViewState("a_bol_redireccionarRegistro"), Boolean)
        End Get
        Set(value As Boolean)
            ViewState("a_bol_redireccionarRegistro") = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is cleared only on the first request, so the tab selection during initial binding
    ''' can never redirect; later postbacks keep whatever s_consultar stored.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            a_bol_aplicaFiltro = False
        End If

    End Sub

    ''' <summary>
    ''' CommandArgument has the form "campo|id", as built by f_lnk_crearLink, and s_seleccionTab
    ''' splits it on "|".
    ''' </summary>
    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbp.Tab
        s_seleccionTab(DirectCast(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument)
    End Sub

    ''' <summary>
    ''' The image button searches and allows a redirect to the record when exactly one record
    ''' matches.
    ''' </summary>
    Protected Sub bti_filtro_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_filtro.Click
        s_consultar(True)
    End Sub

    ''' <summary>
    ''' The link searches without ever redirecting.
    ''' </summary>
    Protected Sub lnkFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkFiltro.Click
        s_consultar(False)
    End Sub
    ''' <summary>
    ''' The flags must be stored before s_seleccionTab runs, because it reads both of them. The tab
    ''' that is currently active is re-queried with the criteria now entered in grd_buscar.
    ''' </summary>
    Private Sub s_consultar(p_bol_redireccionar As Boolean)
        a_bol_aplicaFiltro = True
        a_bol_redireccionarRegistro = p_bol_redireccionar
        s_seleccionTab(tbp.a_str_tabActivo)
    End Sub
    ''' <summary>
    ''' The base call comes first. s_cargarControles then filters the detail rows by
    ''' a_int_idRegistro, and the image is chosen from the same id.
    ''' </summary>
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_cargarControles()
        s_cargarFoto(p_id)

    End Sub
    ''' <summary>
    ''' Looks for a file named "&lt;id&gt;.jpg" in the folder listing and falls back to "0.jpg" when
    ''' the listing is Nothing or has no such file. For example, with id 7 and a row whose archivo
    ''' is "7.jpg", the image URL becomes "~/plantillas/home/7.jpg".
    ''' </summary>
    Public Sub s_cargarFoto(p_int_id As Integer)
        Dim t_dtt_archivos As DataTable = web.f_dtt_archivosXcarpeta("~/plantillas/home/")
        If Not t_dtt_archivos Is Nothing Then
            For Each t_drw As DataRow In t_dtt_archivos.Rows
                If t_drw("archivo") = p_int_id & ".jpg" Then
                    img_home.ImageUrl = "~/plantillas/home/" & p_int_id & ".jpg"
                    Exit Sub
                End If
            Next
        End If
        img_home.ImageUrl = "~/plantillas/home/0.jpg"
    End Sub

    ''' <summary>
    ''' Loads this block's detail rows ordered by "orden" for the current company. The first row
    ''' supplies the table and base filter for the whole control. The rows are then split by
    ''' tipoBloqueHome: rows of type Actualizacion become search criteria, and rows of type Tabs
    ''' become tabs. The tabs are created, and the first one selected, on every call.
    ''' </summary>
    Public Sub s_cargarControles()
        Dim t_dtt_tabs As DataTable = samm_datos.gui_detalleBloqueHome.f_dttgui_detalleBloqueHomes("id_bloquehome=" & a_int_idRegistro, "orden", "id,gui_bloquehome_nombreControl as tabla,gui_bloquehome_filtro as filtro,detalleBloqueHome,detalleBloqueHome_codigo as codigo,tipoCampo,tipoBloqueHome", web.f_str_empresaActual("gui_detalleBloqueHome"))
        ' With no detail rows, a_str_tabla and a_str_filtro keep their previous ViewState values.
        If t_dtt_tabs.Rows.Count > 0 Then
            a_str_tabla = t_dtt_tabs.Rows(0)("tabla")
            a_str_filtro = t_dtt_tabs.Rows(0)("filtro")
            a_str_filtro = a_str_filtro.Replace("[USUARIOACTUAL]", web.f_int_usuarioActual)
        End If
        ' One view serves both splits. Changing RowFilter and calling ToTable gives a separate
        ' copy each time, so the criteria table is unaffected by the second filter.
        Dim t_dtv_tabs As New DataView(t_dtt_tabs, "", "", DataViewRowState.CurrentRows)
        Dim t_dtt_busqueda As DataTable
        t_dtv_tabs.RowFilter = "tipoBloquehome=" & samm_logica.enu_tipoBloqueHome.Actualizacion
        t_dtt_busqueda = t_dtv_tabs.ToTable
        ' Without any criteria rows the whole filter panel is hidden.
        If t_dtt_busqueda.Rows.Count = 0 Then
            tbl_filtro.Visible = False
        End If
        ' The criteria grid is bound only on the first request. On postbacks its rows come back
        ' from view state with the values the user typed, and rebinding would replace them.
        If Not IsPostBack Then

            s_enlazarCriteriosBusqueda(t_dtt_busqueda)
        End If
        ' Unlike the criteria, the tabs are rebuilt on every call, and s_enlazarTabs selects the
        ' first one again.
        t_dtv_tabs.RowFilter = "tipoBloquehome=" & samm_logica.enu_tipoBloqueHome.Tabs
        t_dtt_busqueda = t_dtv_tabs.ToTable
        s_enlazarTabs(t_dtt_busqueda)
    End Sub
    ''' <summary>
    ''' Turns the detail rows into a criteria table (tipo, campo, label, atributo, tabla, codigo)
    ''' and binds it to grd_buscar. It then walks the bound rows to set up the editor rows that are
    ''' visible: a keypress handler for numbers, the data source of the drop-down search, and the
    ''' prefix of the date pickers. Which editor rows are visible is decided by the grid rows
    ''' themselves; this method only reads Visible.
    ''' </summary>
    Public Sub s_enlazarCriteriosBusqueda(p_dtt_busqueda As DataTable)
        Dim t_dtt_criterios As New DataTable
        t_dtt_criterios.Columns.Add("tipo", GetType(Integer))
        t_dtt_criterios.Columns.Add("campo", GetType(String))
        t_dtt_criterios.Columns.Add("label", GetType(String))
        t_dtt_criterios.Columns.Add("atributo", GetType(String))
        t_dtt_criterios.Columns.Add("tabla", GetType(String))
        t_dtt_criterios.Columns.Add("codigo", GetType(String))
        Dim t_drw As DataRow
        For Each t_drw_ As DataRow In p_dtt_busqueda.Rows()
            t_drw = t_dtt_criterios.NewRow
            ' Attribute criteria get atributo = 1, which the loops below and f_str_obtenerFiltro
            ' read back from lbl_atributo as the text "1". Their type comes from
            ' f_int_tipoAtributo, and their options come from equ_opcionAtributo.
            If t_drw_("tipoCampo") = samm_logica.enu_tipoCampo.Atributo Then
                t_drw("label") = t_drw_("detalleBloqueHome")
                t_drw("campo") = t_drw_("detalleBloqueHome")
                t_drw("tipo") = f_int_tipoAtributo(t_drw_("detalleBloqueHome"))
                t_drw("atributo") = 1
                t_drw("tabla") = "equ_opcionAtributo"
                t_drw("codigo") = t_drw_("codigo")
            Else
                ' The label is first looked up as a resource of a_str_tabla. When that leaves the
                ' column DBNull, the branches below retry with the related object's name or the
                ' field's own table.
                t_drw("label") = web.f_str_textoRecurso(t_drw_("detalleBloqueHome"), a_str_tabla, True)
                t_drw("campo") = t_drw_("detalleBloqueHome")
                t_drw("tipo") = t_drw_("tipoCampo")
                t_drw("codigo") = t_drw_("codigo")
                ' Derives the related object from a foreign-key style name: the text after "id_",
                ' or the middle part when the name has three "_" parts. For example, "id_cliente"
                ' gives "cliente" and "id_usuario_creo" gives "usuario". f_str_nombreTabla then
                ' maps that object to the table used as the drop-down source.
                If t_drw_("detalleBloqueHome").ToString.Contains("id_") Then
                    Dim t_str_objeto As String = Split(t_drw_("detalleBloqueHome"), "id_", , vbTextCompare)(1)
                    If t_drw_("detalleBloqueHome").ToString.Split("_").Length = 3 Then
                        t_str_objeto = Split(t_drw_("detalleBloqueHome"), "_", , vbTextCompare)(1)
                    End If
                    Dim t_str_tabla As String = samm_logica.Aplicacion.f_str_nombreTabla(t_str_objeto)
                    t_drw("tabla") = t_str_tabla
                    If t_drw("label").GetType Is GetType(System.DBNull) Then
                        t_drw("label") = web.f_str_textoRecurso(t_str_objeto, t_str_tabla, True)
                    End If
                Else
                    ' Fields without "id_" look up a fallback label in the table returned for the
                    ' field name itself. Their source table is set to doc_tipoDocumento.
                    If t_drw("label").GetType Is GetType(System.DBNull) Then
                        Dim t_str_nombreCampo As String = t_drw_("detalleBloqueHome")
                        Dim t_str_tablaCampo As String = samm_logica.Aplicacion.f_str_nombreTabla(t_str_nombreCampo)
                        t_drw("label") = web.f_str_textoRecurso(t_str_nombreCampo, t_str_tablaCampo, True)
                    End If
                    t_drw("tabla") = "doc_tipoDocumento"
                End If
            End If
            t_dtt_criterios.Rows.Add(t_drw)
        Next
        grd_buscar.DataSource = t_dtt_criterios
        grd_buscar.DataBind()
        Dim t_lbl_campo As Label
        Dim t_lbl_tipo As Label
        Dim t_tr As HtmlTableRow
        Dim t_txt_numero As TextBox
        Dim t_bus_drop As busquedaAvanzada
        Dim t_fec_consulta As fechaAvanzada
        ' Runs after DataBind, so FindControl returns the controls created for each criterion row.
        For Each t_fil As GridViewRow In grd_buscar.Rows
            'obtenemos el tipo de dato del campo
            t_lbl_campo = t_fil.FindControl("lbl_campo")
            t_lbl_tipo = t_fil.FindControl("lbl_atributo")
            'buscamos criterios de texto
            t_tr = t_fil.FindControl("tr_numero")
            If t_tr.Visible Then
                t_txt_numero = t_fil.FindControl("txt_numero")
                ' Numeric boxes pass the current culture's currency decimal separator (for example
                ' "," or ".") to the client-side pulsaNumero check, so the allowed separator
                ' matches the server culture.
                t_txt_numero.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            End If
            t_tr = t_fil.FindControl("tr_drop")
            If t_tr.Visible Then
                Dim t_lbl_codigo As Label = t_fil.FindControl("lbl_codigo")
                t_bus_drop = t_fil.FindControl("bus_buscar")
                ' Attribute drop-downs list the attribute's options. Other drop-downs derive their
                ' table and field from the "id_" name, with codigo as the filter. In both cases
                ' the control is bound only after it has been configured.
                If t_lbl_tipo.Text = "1" Then
                    s_opcionesAtributo(t_lbl_campo.Text, t_bus_drop)
                Else
                    s_infoDrop(t_lbl_campo.Text, t_lbl_codigo.Text, t_bus_drop)
                End If
                t_bus_drop.s_enlazar()
            End If
            'buscamos criterios de fecha
            t_tr = t_fil.FindControl("tr_fecha")
            If t_tr.Visible Then
                t_fec_consulta = t_fil.FindControl("fec_buscar")
                ' Both date pickers of a row (start and end) get the same prefix. Attributes use
                ' "ff"; other fields use the last two characters of the field name, so
                ' "fechaCreacion_fh" gives "fh".
                If t_lbl_tipo.Text = "1" Then
                    t_fec_consulta.a_str_prefijo = "ff"
                Else
                    t_fec_consulta.a_str_prefijo = Right(t_lbl_campo.Text, 2)
                End If
                t_fec_consulta = t_fil.FindControl("fec_buscar1")
                If t_lbl_tipo.Text = "1" Then
                    t_fec_consulta.a_str_prefijo = "ff"
                Else
                    t_fec_consulta.a_str_prefijo = Right(t_lbl_campo.Text, 2)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks up the attribute by name for the current company and maps its id_tipoAtributo to the
    ''' criteria tipo: a stored 3 becomes 5, a stored 4 or 5 becomes 3, and any other value is
    ''' returned as it is. An attribute that is not found yields 1.
    ''' </summary>
    Public Function f_int_tipoAtributo(p_str_atributo As String) As Integer
        Dim t_dtt_atributo As DataTable = samm_datos.cat_atributo.f_dttcat_atributos("atributo='" & p_str_atributo & "'", "1", "id_tipoAtributo", web.f_str_empresaActual("cat_atributo"))
        If t_dtt_atributo.Rows.Count > 0 Then
            Dim t_int_tipoAtributo As Integer = t_dtt_atributo.Rows(0)("id_tipoAtributo")
            If t_int_tipoAtributo = 3 Then
                Return 5
            ElseIf t_int_tipoAtributo = 4 Or t_int_tipoAtributo = 5 Then
                Return 3
            Else
                Return t_int_tipoAtributo
            End If
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Points the search control at equ_opcionAtributo, restricted to options whose attribute is
    ''' named p_str_atributo, and shows the opcionAtributo text.
    ''' </summary>
    Public Sub s_opcionesAtributo(p_str_atributo As String, ByRef p_bus As busquedaAvanzada)
        p_bus.a_str_tabla = "equ_opcionAtributo"
        p_bus.a_str_filtros = "cat_atributo_atributo='" & p_str_atributo & "'"
        p_bus.a_str_campo = "opcionAtributo"
    End Sub
    ''' <summary>
    ''' Precondition: p_str_campo contains "id_" (matched ignoring case through vbTextCompare),
    ''' otherwise indexing the split result with (1) throws. The object name follows the same "id_x"
    ''' or "id_x_y" rule as s_enlazarCriteriosBusqueda, and p_str_filtro comes from the detail row's
    ''' codigo.
    ''' </summary>
    Public Sub s_infoDrop(p_str_campo As String, p_str_filtro As String, ByRef p_bus As busquedaAvanzada)
        Dim t_str_campo As String = Split(p_str_campo, "id_", , vbTextCompare)(1)
        Dim t_dtt_editable As New DataTable
        If p_str_campo.Split("_").Length = 3 Then
            t_str_campo = Split(p_str_campo, "_", , vbTextCompare)(1)
        End If
        Dim t_str_tabla As String = samm_logica.Aplicacion.f_str_nombreTabla(t_str_campo)
        p_bus.a_str_tabla = t_str_tabla
        p_bus.a_str_campo = t_str_campo
        p_bus.a_str_filtros = p_str_filtro
    End Sub
    ''' <summary>
    ''' Builds two conditions that both start from the base filter (or "1=1 "). t_str_filtro
    ''' collects direct column conditions; t_str_filtro_ collects "id in (...)" conditions derived
    ''' from attribute searches. They are returned alone when equal, otherwise joined with " and ".
    ''' Example with an empty base: name text "abc" and attribute matches 4 and 9 give "1=1 and
    ''' [nombre] like '%abc%' and 1=1 and id in (4,9) ". The id argument is the detail row of the
    ''' tab being queried.
    ''' </summary>
    Private Function f_str_obtenerFiltro(p_grd As GridView, Optional id As Integer = 0) As String
        Dim t_str_filtro As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro & " ")
        Dim t_str_filtro_ As String = IIf(a_str_filtro = "", "1=1 ", a_str_filtro & " ")
        Dim t_str_campoVista As String = ""
        Dim t_tr As HtmlTableRow
        Dim t_txt_buscar As TextBox
        Dim t_lbl_campo As Label
        Dim t_lbl_tipo As Label
        For Each t_fil As GridViewRow In p_grd.Rows
            'obtenemos el tipo de dato del campo
            t_lbl_campo = t_fil.FindControl("lbl_campo")
            t_tr = t_fil.FindControl("tr_texto")
            t_lbl_tipo = t_fil.FindControl("lbl_atributo")
            'buscamos criterios de texto
            If t_tr.Visible Then
                t_txt_buscar = t_fil.FindControl("txt_buscar")
                ' An attribute search with no matching documents adds "id in (-1)", so the tab
                ' shows nothing instead of silently dropping the criterion.
                If t_txt_buscar.Text <> "" Then
                    If t_lbl_tipo.Text = "1" Then
                        Dim t_str_ids As String = f_str_idsDocumentoXAtributo(t_txt_buscar.Text, samm_logica.enu_tipoAtributo.Texto)
                        If t_str_ids <> "" Then
                            t_str_filtro_ &= "and id in (" & t_str_ids & ") "
                        Else
                            t_str_filtro_ &= "and id in (-1) "
                        End If
                    Else
                        ' Single quotes in the typed text are doubled before being placed inside
                        ' the like pattern.
                        t_str_filtro &= "and [" & t_lbl_campo.Text & "] like '%" & t_txt_buscar.Text.Replace("'", "''") & "%'"
                    End If
                End If
            End If
            t_tr = t_fil.FindControl("tr_numero")
            If t_tr.Visible Then
                t_txt_buscar = t_fil.FindControl("txt_numero")
                If t_txt_buscar.Text <> "" Then
                    If t_lbl_tipo.Text = "1" Then
                        Dim t_str_ids As String = f_str_idsDocumentoXAtributo(t_txt_buscar.Text, samm_logica.enu_tipoAtributo.Numero)
                        If t_str_ids <> "" Then
                            t_str_filtro_ &= "and id in (" & t_str_ids & ") "
                        Else
                            t_str_filtro_ &= "and id in (-1) "
                        End If
                    ElseIf IsNumeric(t_txt_buscar.Text) Then
                        t_str_filtro &= "and [" & t_lbl_campo.Text & "] =" & t_txt_buscar.Text
                    End If
                End If
            End If
            'buscamos criterios de drop
            t_tr = t_fil.FindControl("tr_drop")
            If t_tr.Visible Then
                Dim t_bus_drop As busquedaAvanzada = t_fil.FindControl("bus_buscar")
                ' Only positive selections count, so an empty or zero selection adds no condition.
                If t_bus_drop.ValorSeleccionado > 0 Then
                    If t_lbl_tipo.Text = "1" Then
                        Dim t_str_ids As String = f_str_idsDocumentoXAtributo(t_bus_drop.ValorSeleccionado, samm_logica.enu_tipoAtributo.Opcion)
                        If t_str_ids <> "" Then
                            t_str_filtro_ &= "and id in (" & t_str_ids & ") "
                        Else
                            t_str_filtro_ &= "and id in (-1) "
                        End If
                    Else
                        Dim t_det As New samm_datos.gui_detalleBloqueHome(id, -1)
                        Dim t_bloque As New samm_datos.gui_bloqueHome(t_det.a_int_id_bloqueHome, -1)
                        Dim t_bol_equipo As Boolean = t_bloque.a_str_nombreControl.Contains("equ_")
                        ' Hierarchical fields include descendants. The selected record's recursive
                        ' code is read, every record whose code starts with it is fetched, and the
                        ' view column must be in that id list. For example, the code "01" also
                        ' matches "0101" and "010203".
                        If t_lbl_campo.Text = "id_sucursal" Then
                            Dim t_sucu As New samm_datos.ter_sucursal(t_bus_drop.ValorSeleccionado, web.f_int_usuarioActual)
                            Dim t_str_codigoRecursiva As String = t_sucu.a_str_codigorecursiva
                            Dim t_dtt_sucursales As DataTable = samm_datos.ter_sucursal.f_dttter_sucursales(" codigoRecursiva  like '" & t_str_codigoRecursiva & "%' ", "", "", "01")
                            t_str_filtro &= "and " & samm_logica.Aplicacion.f_str_nombreColumnaVista(t_lbl_campo.Text, a_str_tabla) & " in (" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_sucursales, "id", ",") & ") "
                        ElseIf t_lbl_campo.Text = "id_familia" Then
                            Dim t_familia As New samm_datos.gen_familia(t_bus_drop.ValorSeleccionado, web.f_int_usuarioActual)
                            Dim t_str_codigoRecursiva As String = t_familia.a_str_familia_codigo
                            Dim t_dtt_familias As DataTable = samm_datos.gen_familia.f_dttgen_familias(" familia_codigo like '" & t_str_codigoRecursiva & "%'", "", "", "01")
                            t_str_filtro &= "and " & samm_logica.Aplicacion.f_str_nombreColumnaVista(t_lbl_campo.Text, a_str_tabla) & " in (" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_familias, "id", ",") & ") "
                        ElseIf t_lbl_campo.Text = "id_zona" Then
                            Dim t_str_zonas As New samm_datos.gen_zona(t_bus_drop.ValorSeleccionado, web.f_int_usuarioActual)
                            Dim t_str_codigoRecursiva As String = t_str_zonas.a_str_zona_codigo
                            Dim t_dtt_zonas As DataTable = samm_datos.gen_zona.f_dttgen_zonas(" zona_codigo like '" & t_str_codigoRecursiva & "%'", "", "", "01")
                            t_str_filtro &= "and " & samm_logica.Aplicacion.f_str_nombreColumnaVista(t_lbl_campo.Text, a_str_tabla) & " in (" & samm_logica.Miscelanea.f_str_campoToComas(t_dtt_zonas, "id", ",") & ") "
                        Else
                            ' Other drop-downs compare the view column name returned by
                            ' f_str_nombreColumnaVista for a_str_tabla with the selected id.
                            t_str_filtro &= "and [" & samm_logica.Aplicacion.f_str_nombreColumnaVista(t_lbl_campo.Text, a_str_tabla) & "] =" & t_bus_drop.ValorSeleccionado
                        End If
                    End If
                End If
            End If
            'buscamos criterios de fecha
            t_tr = t_fil.FindControl("tr_fecha")
            If t_tr.Visible Then
                Dim t_fec_consulta As fechaAvanzada = t_fil.FindControl("fec_buscar")
                Dim t_fec_consulta1 As fechaAvanzada = t_fil.FindControl("fec_buscar1")
                ' Attribute dates pass the start date, formatted by f_str_fechaBD, to
                ' f_str_idsDocumentoXAtributo with its default " > " sign. Field dates use a
                ' between range: start to end, start to now when only the start is set, or
                ' 1900-01-01 to end when only the end is set.
                If t_fec_consulta.FechaSeleccionada <> Nothing Then

                    If t_lbl_tipo.Text = "1" Then
                        Dim t_str_ids As String = f_str_idsDocumentoXAtributo(samm_datos.Idae.f_str_fechaBD(t_fec_consulta.FechaSeleccionada), samm_logica.enu_tipoAtributo.Fecha)
                        If t_str_ids <> "" Then
                            t_str_filtro_ &= "and id in (" & t_str_ids & ") "
                        Else
                            t_str_filtro_ &= "and id in (-1) "
                        End If
                    Else
                        If t_fec_consulta1.FechaSeleccionada <> Nothing Then
                            t_str_filtro &= " and [" & t_lbl_campo.Text & "] between " & samm_datos.Idae.f_str_fechaBD_hora(t_fec_consulta.FechaSeleccionada) & " and " & samm_datos.Idae.f_str_fechaBD_hora(t_fec_consulta1.FechaSeleccionada)
                        Else
                            t_str_filtro &= "and [" & t_lbl_campo.Text & "] between " & samm_datos.Idae.f_str_fechaBD_hora(t_fec_consulta.FechaSeleccionada) & " and " & samm_datos.Idae.f_str_fechaBD_hora(Now)
                        End If

                    End If
                Else
                    t_fec_consulta1 = t_fil.FindControl("fec_buscar1")
                    If t_fec_consulta1.FechaSeleccionada <> Nothing Then
                        t_str_filtro &= "and [" & t_lbl_campo.Text & "] between " & samm_datos.Idae.f_str_fechaBD_hora(New Date(1900, 1, 1)) & " and " & samm_datos.Idae.f_str_fechaBD_hora(t_fec_consulta1.FechaSeleccionada)
                    End If
                End If
            End If
            'buscamos criterios bit
            t_tr = t_fil.FindControl("tr_bit")
            If t_tr.Visible Then
                Dim t_rbl_lista As RadioButtonList = t_fil.FindControl("rbl_buscar")
                ' The radio value must be numeric. For "id_" fields a true value gives "[id_x]
                ' >=1" and "0" gives "[id_x] =0"; other fields always use equality. The string "1"
                ' converts to True under Visual Basic conversion rules.
                If t_rbl_lista.SelectedValue <> "" AndAlso IsNumeric(t_rbl_lista.SelectedValue) Then
                    If t_lbl_campo.Text.Contains("id_") Then
                        If CType(t_rbl_lista.SelectedValue, Boolean) Then
                            t_str_filtro &= "and [" & t_lbl_campo.Text & "] >=" & t_rbl_lista.SelectedValue
                        Else
                            t_str_filtro &= "and [" & t_lbl_campo.Text & "] =" & t_rbl_lista.SelectedValue
                        End If
                    Else
                        t_str_filtro &= "and [" & t_lbl_campo.Text & "] =" & t_rbl_lista.SelectedValue
                    End If
                End If
            End If
        Next
        Dim t_str_filtros As String
        ' When no attribute criteria were added, both strings are still equal to the base filter
        ' and only one copy is returned.
        If t_str_filtro = t_str_filtro_ Then
            t_str_filtros = t_str_filtro
        Else
            t_str_filtros = t_str_filtro & " and " & t_str_filtro_
        End If
        Return t_str_filtros
    End Function
    ''' <summary>
    ''' Returns a comma-separated list of id_documento values whose attribute value matches, or ""
    ''' when none do. Texto uses like '%x%', Numero and Fecha compare the value as a quoted string
    ''' (Fecha with the given sign), and option types compare id_opcionAtributo with the unquoted
    ''' value, so the value must be numeric for them.
    ''' </summary>
    Public Function f_str_idsDocumentoXAtributo(p_str_filtro As String, p_tipoAtributo As samm_logica.enu_tipoAtributo, Optional p_str_signoFecha As String = " > ") As String
        Dim t_dtt_datos As DataTable = Nothing
        If p_tipoAtributo = samm_logica.enu_tipoAtributo.Texto Then
            t_dtt_datos = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo like '%" & p_str_filtro.Replace("'", "''") & "%'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = samm_logica.enu_tipoAtributo.Numero Then
            t_dtt_datos = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo ='" & p_str_filtro.Replace("'", "''") & "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = samm_logica.enu_tipoAtributo.Fecha Then
            t_dtt_datos = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("documentoAtributo " & p_str_signoFecha & "'" & p_str_filtro.Replace("'", "''") & "'", "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        ElseIf p_tipoAtributo = samm_logica.enu_tipoAtributo.Opcion Or p_tipoAtributo = samm_logica.enu_tipoAtributo.VariasOpcion Or p_tipoAtributo = samm_logica.enu_tipoAtributo.PDC Then
            t_dtt_datos = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("id_opcionAtributo=" & p_str_filtro, "1", "id_documento as id", web.f_str_empresaActual("doc_documentoAtributo"))
        End If
        Return samm_logica.Miscelanea.f_str_campoToComas(t_dtt_datos, "id", ",")
    End Function
    ''' <summary>
    ''' Adds one tab link per row. The first row becomes the active tab and is queried right away,
    ''' so the first tab's results are rendered whenever the tabs are bound.
    ''' </summary>
    Public Sub s_enlazarTabs(p_dtt_busqueda As DataTable)
        For Each t_drw As DataRow In p_dtt_busqueda.Rows()
            tbp.s_crearControlTab(f_lnk_crearLink(t_drw("detalleBloqueHome"), t_drw("id")))
        Next
        If p_dtt_busqueda.Rows.Count > 0 Then
            tbp.a_str_tabActivo = p_dtt_busqueda.Rows(0)("detalleBloqueHome") & "|" & p_dtt_busqueda.Rows(0)("id")
            s_seleccionTab(p_dtt_busqueda.Rows(0)("detalleBloqueHome") & "|" & p_dtt_busqueda.Rows(0)("id"))
        End If
    End Sub
    ''' <summary>
    ''' ID and CommandArgument both carry "campo|id", which tbp_Tab and s_seleccionTab split on "|".
    ''' The text falls back from a resource of a_str_tabla, to a resource of the part before the
    ''' first "." (for example "doc" for "doc.documento"), to the raw field name. Setting
    ''' CausesValidation to False lets a tab be switched without triggering page validation.
    ''' </summary>
    Public Function f_lnk_crearLink(p_str_campo As String, p_int_id As Integer) As LinkButton
        Dim t_lnk As New LinkButton
        t_lnk.CausesValidation = False
        t_lnk.ID = "lnk_" & p_str_campo & "|" & p_int_id
        t_lnk.CommandArgument = p_str_campo & "|" & p_int_id
        t_lnk.CssClass = "lnk_tab"
        t_lnk.CommandName = "Tab"
        t_lnk.Text = web.f_str_textoRecurso(p_str_campo, a_str_tabla, True)
        If t_lnk.Text = "" And a_str_tabla.Contains(".") Then
            t_lnk.Text = web.f_str_textoRecurso(p_str_campo, a_str_tabla.Split(".")(0), True)
        End If
        If t_lnk.Text = "" Then
            t_lnk.Text = p_str_campo
        End If
        Return t_lnk
    End Function
    ''' <summary>
    ''' Expects the first column to hold user ids. It loads their user names into a new column and
    ''' then swaps the column names through "temp", because two columns cannot share a name at the
    ''' same time. Example: with a first column "id_usuario_creo" holding 5, afterwards
    ''' "id_usuario_creo" holds the user name for display and COL_IDUSUARIO holds 5 for the link
    ''' filter.
    ''' </summary>
    Private Sub s_modificarTextosUsuario(ByRef p_dtt_tabla As DataTable)
        Dim t_str_columna As String = p_dtt_tabla.Columns(0).ColumnName
        Dim t_str_idsUsuarios As String = samm_logica.Miscelanea.f_str_campoToComas(p_dtt_tabla, t_str_columna, ",")
        ' With no ids, "-1" keeps the query text "id in(-1)" valid and returns no users.
        If t_str_idsUsuarios = "" Then t_str_idsUsuarios = "-1"
        Dim t_dtv_usuarios As New DataView(samm_datos.seg_usuario.f_dttseg_usuarios("id in(" & t_str_idsUsuarios & ")", "", "id,usuario", web.f_str_empresaActual("seg_usuario")))
        p_dtt_tabla.Columns.Add(COL_IDUSUARIO, GetType(String))
        For Each t_drw As DataRow In p_dtt_tabla.Rows
            t_dtv_usuarios.RowFilter = "id=" & t_drw(t_str_columna)
            If t_dtv_usuarios.Count > 0 Then
                t_drw(COL_IDUSUARIO) = t_dtv_usuarios(0)("usuario")
            End If
        Next
        p_dtt_tabla.Columns(t_str_columna).ColumnName = "temp"
        p_dtt_tabla.AcceptChanges()
        p_dtt_tabla.Columns(COL_IDUSUARIO).ColumnName = t_str_columna
        p_dtt_tabla.AcceptChanges()
        p_dtt_tabla.Columns("temp").ColumnName = COL_IDUSUARIO
        p_dtt_tabla.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Produces a tab's results. It parses "campo|id", builds the criteria filter, runs a grouping
    ''' query chosen by the detail's tipoCampo, and turns each group into a row with text, count and
    ''' a link to the matching form. It may redirect to a single record, then adds percentages and
    ''' ordering, and renders the rows as a chart, a link grid or a text grid. The input must
    ''' contain exactly one "|", with a numeric id after it.
    ''' </summary>
    Public Sub s_seleccionTab(p_str_campo As String)
        Dim t_int_idDetalleBloqueHome As Integer = p_str_campo.Split("|")(1)
        Dim t_str_nombreDetalleBloqueHome As String = p_str_campo.Split("|")(0)
        Dim t_str_filtro As String = f_str_obtenerFiltro(grd_buscar, t_int_idDetalleBloqueHome)
        Dim t_dtt_datos As DataTable = Nothing
        Dim t_detalle As New samm_datos.gui_detalleBloqueHome(t_int_idDetalleBloqueHome, -1)
        Dim t_bol_Usuarios As Boolean = False
        Dim t_colCantidad As New DataColumn
        Dim t_bol_columnaNueva As Boolean = False
        Dim t_bloque As New samm_datos.gui_bloqueHome(t_detalle.a_int_id_bloqueHome, -1)
        Dim t_bol_equipo As Boolean = t_bloque.a_str_nombreControl.Contains("equ_")
        ' This preference picks the rendering at the end: "" or "1" gives the text grid; "2" with
        ' 1 to 5 rows gives the chart; anything else gives the link grid.
        Dim t_str_subgrupos As String = web.f_str_leerPreferencia(samm_logica.enu_preferencias.SECUENCIALIDAD_GRAFICAS.ToString)
        Dim t_str_Campos As String = String.Empty
        t_colCantidad.ColumnName = "cantidad"
        ' Used only by the attribute date path, where it is added to the raw attribute table so
        ' every value row counts as 1. A DataColumn can belong to only one table, so a new one is
        ' created on each call.
        t_colCantidad.DefaultValue = 1
        t_colCantidad.DataType = GetType(Integer)
        ' For a view name such as "doc.documento", a field that is not one of the view's columns
        ' is qualified as "doc_documento_<field>", and columnaNueva is set so the relation branch
        ' below uses the same prefix.
        If a_str_tabla.Contains(".") Then
            Dim t_dtt_columnasVista As DataTable = samm_logica.Aplicacion.f_dtt_columnas(a_str_tabla)
            'si se esta enlazando una vista, debemos validar si es un campo agrupado
            If t_dtt_columnasVista.Select("columna='" & t_str_nombreDetalleBloqueHome & "'").Length = 0 Then
                t_str_nombreDetalleBloqueHome = a_str_tabla.Replace(".", "_") & "_" & t_str_nombreDetalleBloqueHome
                t_bol_columnaNueva = True
            End If
        End If
        t_str_Campos = t_str_nombreDetalleBloqueHome
        'validamos si es atributo
        If t_detalle.a_int_tipoCampo = samm_logica.enu_tipoCampo.Atributo Then
            'Validamos si es codigo de equipo o tipo aplicacion
            t_dtt_datos = f_dtt_datosAtributos(t_detalle, t_bol_equipo, t_colCantidad, t_str_filtro, t_bloque.a_str_nombreControl)
        Else
            ' Relation fields are grouped by the related table's text column. For
            ' "id_usuario_creo" the column is nombreTabla("usuario") & "_creo_usuario". For
            ' "id_cliente" it is nombreTabla("cliente") & "_cliente", with the view prefix in
            ' front when columnaNueva is set. Creator and modifier fields without a prefix keep
            ' their raw id column and are turned into user names afterwards.
            Select Case t_detalle.a_int_tipoCampo
                Case samm_logica.enu_tipoCampo.Relaciones
                    t_str_nombreDetalleBloqueHome = p_str_campo.Split("|")(0)
                    If t_bol_columnaNueva Then
                        If t_str_nombreDetalleBloqueHome.Split("_").Length = 3 Then
                            t_str_nombreDetalleBloqueHome = a_str_tabla.Replace(".", "_") & "_" & samm_logica.Aplicacion.f_str_nombreTabla(t_str_nombreDetalleBloqueHome.Split("_")(1)) & "_" & t_str_nombreDetalleBloqueHome.Split("_")(2) & "_" & t_str_nombreDetalleBloqueHome.Split("_")(1)
                        Else
                            t_str_nombreDetalleBloqueHome = a_str_tabla.Replace(".", "_") & "_" & samm_logica.Aplicacion.f_str_nombreTabla(t_str_nombreDetalleBloqueHome.Substring(3)) & "_" & t_str_nombreDetalleBloqueHome.Substring(3)
                        End If
                        t_str_Campos = t_str_nombreDetalleBloqueHome
                    Else
                        If t_str_nombreDetalleBloqueHome = "id_usuario_creo" Or t_str_nombreDetalleBloqueHome = "id_usuario_modifico" Then
                            t_bol_Usuarios = True
                        Else
                            'validamos si el campo tiene una relacion para enviar el codigo
                            If t_str_nombreDetalleBloqueHome.Split("_").Length = 3 Then
                                t_str_nombreDetalleBloqueHome = samm_logica.Aplicacion.f_str_nombreTabla(t_str_nombreDetalleBloqueHome.Split("_")(1)) & "_" & t_str_nombreDetalleBloqueHome.Split("_")(2) & "_" & t_str_nombreDetalleBloqueHome.Split("_")(1)
                                t_str_Campos = t_str_nombreDetalleBloqueHome
                            Else
                                t_str_nombreDetalleBloqueHome = samm_logica.Aplicacion.f_str_nombreTabla(t_str_nombreDetalleBloqueHome.Substring(3)) & "_" & t_str_nombreDetalleBloqueHome.Substring(3)
                                t_str_Campos = t_str_nombreDetalleBloqueHome
                            End If
                        End If
                    End If
                    ' The where text closes a parenthesis after the filter and leaves the last
                    ' group-by term open, so it is written to sit inside a parenthesis supplied by
                    ' the callee. Priority tabs also group by the code column and the priority id,
                    ' which are later used to look up the priority image and order.
                    If p_str_campo.Contains("prioridad") Then
                        t_str_Campos = "[" & t_str_nombreDetalleBloqueHome & "],[" & t_str_nombreDetalleBloqueHome & "_codigo],[" & a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento]"
                        t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by ([" & t_str_nombreDetalleBloqueHome & "]),([" & t_str_nombreDetalleBloqueHome & "_codigo]),([" & a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento]", "distinct [" & t_str_nombreDetalleBloqueHome & "]," & t_str_nombreDetalleBloqueHome & "_codigo," & a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento,count([" & t_str_nombreDetalleBloqueHome & "]) as cantidad ", web.f_str_empresaActual(a_str_tabla))
                    ElseIf p_str_campo.Contains("id_estadoTipoDocumento") Then
                        t_str_Campos = "[" & t_str_nombreDetalleBloqueHome & "],[" & a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden]"
                        t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by ([" & t_str_nombreDetalleBloqueHome & "]),([" & a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden]", "distinct [" & t_str_nombreDetalleBloqueHome & "],count([" & t_str_nombreDetalleBloqueHome & "]) as cantidad, " & a_str_tabla.Replace(".", "_") & "_doc_estadoTipoDocumento_orden as orden", web.f_str_empresaActual(a_str_tabla))
                    Else
                        t_str_Campos = "[" & t_str_nombreDetalleBloqueHome & "]"
                        t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by ([" & t_str_nombreDetalleBloqueHome & "]", "distinct [" & t_str_nombreDetalleBloqueHome & "],count([" & t_str_nombreDetalleBloqueHome & "]) as cantidad", web.f_str_empresaActual(a_str_tabla))
                    End If
                    ' Runs after grouping, so it sees one row per user id.
                    If t_bol_Usuarios Then
                        s_modificarTextosUsuario(t_dtt_datos)
                    End If
                Case samm_logica.enu_tipoCampo.Fecha
                    ' Compromiso groups by the exact date. textoP is filled as dd/MM/yyyy; the
                    ' lookup "textop" finds "textoP" because DataTable column names are matched
                    ' ignoring case when only one column differs by case.
                    If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.Compromiso Then
                        t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by ([" & t_str_nombreDetalleBloqueHome & "]", "distinct [" & t_str_nombreDetalleBloqueHome & "] as fechaCompromiso_fh,count([" & t_str_nombreDetalleBloqueHome & "]) as cantidad,'' as textoP,'true' as creaLink", web.f_str_empresaActual(a_str_tabla))
                        For Each t_drw As DataRow In t_dtt_datos.Rows
                            t_drw("textop") = CType(t_drw("fechaCompromiso_fh"), Date).ToString("dd/MM/yyyy")
                        Next
                    Else
                        Dim t_dtv_datosOrden As DataView = Nothing
                        If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.Meses Then
                            ' Groups by year and month and adds the detail's codigo condition when
                            ' it is not empty. The placeholder columns (id, creaLink, textoP, ss
                            ' and an empty column named after the field) give the result the same
                            ' shape that the row-building loop below reads. For month 3 of 2024
                            ' the text is the enu_Fechames name of 3, followed by "/2024 - ".
                            t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, IIf(Not t_detalle.a_str_detalleBloqueHome_codigo = "", t_detalle.a_str_detalleBloqueHome_codigo & " and ", "") & t_str_filtro & " ) group by (DATEPART(YYYY ," & t_str_nombreDetalleBloqueHome & ")),(DATEPART(mm," & t_str_nombreDetalleBloqueHome & "))  ", " COUNT(*) as cantidad, DATEPART(YYYY ," & t_str_nombreDetalleBloqueHome & ")  as ano,   DATEPART(mm," & t_str_nombreDetalleBloqueHome & ") as mes ,0 as id,'true' as creaLink, '' as textoP , '' as ss, '' as " & t_str_nombreDetalleBloqueHome, web.f_str_empresaActual(a_str_tabla))
                            For Each t_drw As DataRow In t_dtt_datos.Rows
                                t_drw("textop") = CType(CType(t_drw("mes"), samm_logica.enu_Fechames).ToString & "/", String) & t_drw("ano") & " - "
                            Next
                        End If
                        If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.semanas Then
                            ' Groups by year and ISO week. Start and end dates come from
                            ' dbo.f_dat_fechasemana, called with '1' and '0'. For week 7 of 2024
                            ' the text is "2024/sem 7 - ".
                            t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, IIf(Not t_detalle.a_str_detalleBloqueHome_codigo = "", t_detalle.a_str_detalleBloqueHome_codigo & " and ", "") & t_str_filtro & " ) group by (DATEPART(YYYY , " & t_str_nombreDetalleBloqueHome & ")),(DATEPART(ISO_WEEK," & t_str_nombreDetalleBloqueHome & ")", " COUNT(*) as cantidad, DATEPART(YYYY , min( " & t_str_nombreDetalleBloqueHome & ")) as ano, DATEPART(ISO_WEEK , min(" & t_str_nombreDetalleBloqueHome & ")) as ss ,DATEPART(mm , min(" & t_str_nombreDetalleBloqueHome & ")) as mes,  dbo.f_dat_fechasemana (CONVERT (smalldatetime , min (" & t_str_nombreDetalleBloqueHome & ")),(DATEPART(ISO_WEEK , min(" & t_str_nombreDetalleBloqueHome & "))),'1') as fechaInicio,  dbo.f_dat_fechasemana (CONVERT (smalldatetime , min(" & t_str_nombreDetalleBloqueHome & ")),(DATEPART(ISO_WEEK , min(" & t_str_nombreDetalleBloqueHome & "))),'0') as fechaFin ,0 as id,'true' as creaLink, '' as textoP , '' as " & t_str_nombreDetalleBloqueHome, web.f_str_empresaActual(a_str_tabla))
                            For Each t_drw As DataRow In t_dtt_datos.Rows
                                t_drw("textop") = t_drw("ano") & "/" & "sem " & t_drw("ss") & " - "
                            Next
                        End If
                        ' Grouped query results have no guaranteed order, so the rows are sorted
                        ' ascending by year and then by month or week.
                        If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.Meses Then
                            t_dtv_datosOrden = New DataView(t_dtt_datos, "", " ano asc, mes asc  ", DataViewRowState.CurrentRows)
                        End If
                        If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.semanas Then
                            t_dtv_datosOrden = New DataView(t_dtt_datos, "", " ano asc, ss asc  ", DataViewRowState.CurrentRows)
                        End If
                        If t_dtv_datosOrden IsNot Nothing Then t_dtt_datos = t_dtv_datosOrden.ToTable
                    End If
                ' Logic, number and text fields group by the plain field name without brackets.
                Case samm_logica.enu_tipoCampo.Logica
                    t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by (" & t_str_nombreDetalleBloqueHome, t_str_nombreDetalleBloqueHome & ",count(" & t_str_nombreDetalleBloqueHome & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
                Case samm_logica.enu_tipoCampo.Numero
                    t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by (" & t_str_nombreDetalleBloqueHome, t_str_nombreDetalleBloqueHome & ",count(" & t_str_nombreDetalleBloqueHome & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
                Case samm_logica.enu_tipoCampo.Texto
                    t_dtt_datos = samm_logica.Aplicacion.f_dtt_datosXtablaAgrupados(a_str_tabla, t_str_filtro & ") group by (" & t_str_nombreDetalleBloqueHome, t_str_nombreDetalleBloqueHome & ",count(" & t_str_nombreDetalleBloqueHome & ") as cantidad", web.f_str_empresaActual(a_str_tabla))
                ' Any other field type produces an empty table, so the tab renders no rows.
                Case Else
                    t_dtt_datos = New DataTable
            End Select
        End If
        ' This schema is shared by the result grids, the canvas and f_dtt_asignarPorcentajes,
        ' which adds further columns to it.
        Dim t_dtt_encontrados As New DataTable
        t_dtt_encontrados.Columns.Add("link")
        t_dtt_encontrados.Columns.Add("texto")
        t_dtt_encontrados.Columns.Add("textoP")
        t_dtt_encontrados.Columns.Add("ano")
        t_dtt_encontrados.Columns.Add("mes")
        t_dtt_encontrados.Columns.Add("ss")
        t_dtt_encontrados.Columns.Add("dia")
        t_dtt_encontrados.Columns.Add("fechaInicio")
        t_dtt_encontrados.Columns.Add("fechaFin")
        t_dtt_encontrados.Columns.Add("fechaCompromiso_fh")
        t_dtt_encontrados.Columns.Add("fechaCompromisoFin_fh")
        t_dtt_encontrados.Columns.Add("cantidad", GetType(Integer))
        t_dtt_encontrados.Columns.Add("img_prioridad")
        t_dtt_encontrados.Columns.Add("orden", GetType(Integer))
        t_dtt_encontrados.Columns.Add("img_visible", GetType(Boolean))

        t_dtt_encontrados.Columns.Add("tabla")
        t_dtt_encontrados.Columns.Add("filtro")
        t_dtt_encontrados.Columns.Add("agrupado")
        t_dtt_encontrados.Columns.Add("filtroGrupo")
        t_dtt_encontrados.Columns.Add("btnhome")
        t_dtt_encontrados.Columns.Add("tdetalleRegistro")
        t_dtt_encontrados.Columns.Add("thomeAutomatico")
        Dim t_drw_encontrado As DataRow
        Dim t_str_detalleRegistro As String = String.Empty
        ' Comma list of the distinct grouped values, filled only when the result has a column
        ' named after the field; it is sent to the client with every row.
        If Not t_dtt_datos Is Nothing AndAlso t_dtt_datos.Columns.Contains(t_str_nombreDetalleBloqueHome) Then
            t_str_detalleRegistro = samm_logica.Miscelanea.f_str_campoToComas(t_dtt_datos.DefaultView.ToTable(True, t_str_nombreDetalleBloqueHome), t_str_nombreDetalleBloqueHome, ",")
        End If
        Dim t_str_filtroFecha As String = ""
        Dim p_drw_dato As DataRow
        Dim t_str_fechaDesde As String
        Dim t_str_fechaHasta As String
        If Not t_dtt_datos Is Nothing Then
            For Each p_drw_dato In t_dtt_datos.Rows
                ' Each row's filter is the criteria filter without its leading "1=1 " and leading
                ' "and", followed by " and " and the row's own condition. For example, "1=1 and
                ' [x]=3" becomes "[x]=3 and " before the condition is added. A filter of only "1=1
                ' " becomes "", so no " and " is added.
                If t_str_filtro.StartsWith("1=1 ") Then
                    t_str_filtroFecha = t_str_filtro.Substring(4)
                Else
                    t_str_filtroFecha = t_str_filtro
                End If
                If Not t_str_filtroFecha = "" Then
                    If t_str_filtroFecha.Trim.StartsWith("and") Then
                        t_str_filtroFecha = t_str_filtroFecha.Substring(4)
                    End If
                    t_str_filtroFecha &= " and "
                End If
                Select Case t_detalle.a_int_tipoCampo
                    Case samm_logica.enu_tipoCampo.Relaciones
                        If t_bol_Usuarios Then
                            ' User rows compare the field with the original id kept in
                            ' COL_IDUSUARIO, unquoted; other relation rows compare with the quoted
                            ' display value.
                            t_str_filtroFecha &= "[" & t_str_nombreDetalleBloqueHome & "]=" & p_drw_dato(COL_IDUSUARIO) & ""
                        Else
                            t_str_filtroFecha &= "[" & t_str_nombreDetalleBloqueHome & "]='" & p_drw_dato(t_str_nombreDetalleBloqueHome) & "'"
                        End If
                    Case samm_logica.enu_tipoCampo.Fecha
                        'formateamos fecha con hora, minutos y segundos
                        If TypeOf (p_drw_dato(t_str_nombreDetalleBloqueHome)) Is DateTime Then
                            t_str_filtroFecha = t_str_filtroFecha & t_str_nombreDetalleBloqueHome & "='" & Format(p_drw_dato(t_str_nombreDetalleBloqueHome), "yyyyMMdd HH") & "%3A" & Format(p_drw_dato(t_str_nombreDetalleBloqueHome), "mm") & "%3A" & Format(p_drw_dato(t_str_nombreDetalleBloqueHome), "ss") & "'"
                        Else
                            ' Text values here are bucket labels of the form "upper * lower". A
                            ' 23-character label holds dates only; a 35-character label also holds
                            ' hours and minutes. The upper bound comes first, so "03/15/2024 *
                            ' 03/08/2024" gives field>='20240308' and field<'20240315'. Empty
                            ' month or week placeholders match neither length, leaving the
                            ' trailing " and " that is removed below.
                            If p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Length = 23 Then
                                t_str_fechaDesde = p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(6, 4) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(0, 2) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(3, 2)
                                t_str_fechaHasta = p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(19, 4) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(13, 2) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(16, 2)
                                If CType(t_str_fechaHasta.Substring(0, 4), Integer) < 1901 Then
                                    t_str_filtroFecha = t_str_filtroFecha & t_str_nombreDetalleBloqueHome & "='19000101 00:00'"
                                Else
                                    t_str_filtroFecha = t_str_filtroFecha & t_str_nombreDetalleBloqueHome & ">='" & t_str_fechaHasta & "' and " & t_str_nombreDetalleBloqueHome & "<'" & t_str_fechaDesde & "'"
                                End If
                            ElseIf p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Length = 35 Then
                                ' Character offsets follow the "MM/dd/yyyy HH:mm * MM/dd/yyyy
                                ' HH:mm" layout: the second date starts at 19, its year at 25 and
                                ' its time at 30.
                                t_str_fechaDesde = p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(6, 4) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(0, 2) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(3, 2) & " " & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(11, 2) & ":" & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(14, 2) & ":00"
                                t_str_fechaHasta = p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(25, 4) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(19, 2) & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(22, 2) & " " & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(30, 2) & ":" & p_drw_dato(t_str_nombreDetalleBloqueHome).ToString.Substring(33, 2) & ":00"
                                If CType(t_str_fechaHasta.Substring(0, 4), Integer) < 1901 Then
                                    t_str_filtroFecha = t_str_filtroFecha & t_str_nombreDetalleBloqueHome & "='19000101 00:00'"
                                Else
                                    t_str_filtroFecha = t_str_filtroFecha & t_str_nombreDetalleBloqueHome & ">='" & t_str_fechaHasta & "' and " & t_str_nombreDetalleBloqueHome & "<'" & t_str_fechaDesde & "'"
                                End If
                            End If
                        End If
                    Case samm_logica.enu_tipoCampo.Logica
                        ' Visual Basic converts True to -1, so multiplying by -1 turns True into 1
                        ' and False into 0 for the filter.
                        t_str_filtroFecha &= t_str_nombreDetalleBloqueHome & "=" & p_drw_dato(t_str_nombreDetalleBloqueHome) * -1

                    Case samm_logica.enu_tipoCampo.Numero
                        t_str_filtroFecha &= t_str_nombreDetalleBloqueHome & "=" & p_drw_dato(t_str_nombreDetalleBloqueHome)

                    Case samm_logica.enu_tipoCampo.Texto
                        t_str_filtroFecha &= t_str_nombreDetalleBloqueHome & "='" & p_drw_dato(t_str_nombreDetalleBloqueHome) & "'"

                End Select

                t_drw_encontrado = t_dtt_encontrados.NewRow
                'validamos si se pidio del codigo del atributo (en caso de que sea atributo) para enviar a link el id del tipo documento de dicho atributo
                If t_detalle.a_int_tipoCampo = samm_logica.enu_tipoCampo.Atributo Then
                    Dim t_str_filtroAtributo As String = "id in(select id_documento from doc_documentoAtributo inner join equ_opcionAtributo on equ_opcionAtributo.id=doc_documentoAtributo.id_opcionAtributo inner join cat_atributo on cat_atributo.id = equ_opcionAtributo.id_atributo where doc_documentoAtributo.active=1 and equ_opcionAtributo.opcionAtributo='" & p_drw_dato("opcionAtributo") & "'  and cat_atributo.atributo='" & t_detalle.a_str_detalleBloqueHome & "')"
                    t_drw_encontrado("texto") = p_drw_dato("opcionAtributo")
                    t_drw_encontrado("link") = "~/forms/" & Left(t_bloque.a_str_nombreControl, 3) & "/" & t_bloque.a_str_nombreControl.Replace(".", "_") & ".aspx?qry=" & t_str_filtroFecha & t_str_filtroAtributo
                ElseIf t_detalle.a_int_tipoCampo = samm_logica.enu_tipoCampo.Fecha Then
                    ' Date links carry an empty qry here; f_dtt_asignarPorcentajes appends the
                    ' date range from the tooltip. Header rows with creaLink False get no link.
                    t_drw_encontrado("texto") = p_drw_dato("textoP")
                    If p_drw_dato("creaLink") Then
                        If t_str_filtroFecha.EndsWith(" and ") Then
                            t_str_filtroFecha = t_str_filtroFecha.Substring(0, t_str_filtroFecha.Length - " and ".Length)
                        End If
                        t_drw_encontrado("link") = "~/forms/" & Left(a_str_tabla, 3) & "/" & a_str_tabla.Replace(".", "_") & ".aspx?qry="
                    Else
                        t_drw_encontrado("link") = ""
                    End If
                    ' A commitment day is given an end of "dd/MM/yyyy 23:59" so that the whole day
                    ' is covered by the later tooltip range.
                    If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.Compromiso Then
                        t_drw_encontrado("fechaCompromiso_fh") = CType(p_drw_dato("fechaCompromiso_fh"), Date).ToString("dd/MM/yyyy")
                        t_drw_encontrado("fechaCompromisoFin_fh") = CType(p_drw_dato("fechaCompromiso_fh"), Date).ToString("dd/MM/yyyy 23:59")
                    End If
                    If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.Meses Then
                        t_drw_encontrado("mes") = p_drw_dato("mes")
                        t_drw_encontrado("ano") = p_drw_dato("ano")
                    End If
                    If t_detalle.a_int_estrategiaFecha = samm_logica.enu_estrategiaFecha.semanas Then
                        t_drw_encontrado("ano") = p_drw_dato("ano")
                        t_drw_encontrado("ss") = p_drw_dato("ss")
                        t_drw_encontrado("fechaInicio") = p_drw_dato("fechaInicio")
                        t_drw_encontrado("fechaFin") = p_drw_dato("fechaFin")
                    End If
                Else
                    t_drw_encontrado("texto") = p_drw_dato(t_str_nombreDetalleBloqueHome)
                    t_drw_encontrado("link") = "~/forms/" & Left(a_str_tabla, 3) & "/" & a_str_tabla.Replace(".", "_") & ".aspx?qry=" & t_str_filtroFecha
                End If
                If Not t_drw_encontrado("link") = "" Then
                    t_drw_encontrado("link") = web.f_str_limpiarUrl(t_drw_encontrado("link"))
                End If

                t_drw_encontrado("cantidad") = p_drw_dato("cantidad")
                t_drw_encontrado("img_visible") = False
                If t_str_nombreDetalleBloqueHome.Contains("doc_estadoTipoDocumento") Then
                    If p_drw_dato.Table.Columns.Contains("orden") Then
                        t_drw_encontrado("orden") = p_drw_dato("orden")
                    End If
                End If
                ' Priority rows take their sort order from doc_prioridadDocumento and their image
                ' from "<code>.png". A missing file falls back to a visible transparent image; an
                ' empty value gets a hidden one.
                If t_str_nombreDetalleBloqueHome.Contains("prioridad") Then
                    Dim t_dtt_prioridad As DataTable = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("active=1 and id=" & p_drw_dato(a_str_tabla.Replace(".", "_") & "_id_prioridadDocumento"), "", "orden", web.f_str_empresaActual())
                    If t_dtt_prioridad.Rows.Count > 0 Then
                        t_drw_encontrado("orden") = t_dtt_prioridad.Rows(0)("orden")
                    End If
                    If p_drw_dato(t_str_nombreDetalleBloqueHome) <> "" Then
                        Dim t_str_pathImgPrioridad As String = Me.ResolveUrl("../../images/coloresPrioridad/" & p_drw_dato(t_str_nombreDetalleBloqueHome & "_codigo") & ".png")
                        Dim t_path As String = Me.Server.MapPath(t_str_pathImgPrioridad)
                        If IO.File.Exists(t_path) Then
                            t_drw_encontrado("img_prioridad") = t_str_pathImgPrioridad
                            t_drw_encontrado("img_visible") = True
                        Else
                            t_drw_encontrado("img_prioridad") = "../../images/coloresPrioridad/trasparente.png"
                            t_drw_encontrado("img_visible") = True
                        End If
                    Else
                        t_drw_encontrado("img_prioridad") = "../../images/coloresPrioridad/trasparente.png"
                        t_drw_encontrado("img_visible") = False
                    End If
                End If
                ' These columns carry the row's context to the grid templates: table name, row
                ' filter, grouped columns, group filter, the ClientID of the filter button and the
                ' list of distinct values. "actHome" marks blocks with actualizacion set.
                t_drw_encontrado("tabla") = a_str_tabla.Replace(".", "_")
                t_drw_encontrado("filtro") = t_str_filtroFecha
                t_drw_encontrado("agrupado") = t_str_Campos
                t_drw_encontrado("filtroGrupo") = t_str_filtro
                t_drw_encontrado("btnhome") = lnb_filtro.ClientID
                t_drw_encontrado("tdetalleRegistro") = t_str_detalleRegistro
                t_drw_encontrado("thomeAutomatico") = String.Empty
                If t_bloque.a_bol_actualizacion Then
                    t_drw_encontrado("thomeAutomatico") = "actHome"
                End If
                t_dtt_encontrados.Rows.Add(t_drw_encontrado)
            Next
        End If
        ' After an explicit search, a single group with count 1 is resolved to its record id using
        ' the last row filter, which here is the only row's filter. For a_str_tabla
        ' "doc.documento" and id 42 the target is "../../forms/doc/doc_documento.aspx?id=42".
        ' Response.Redirect ends the response, so no rendering follows.
        If t_dtt_encontrados.Rows.Count = 1 And a_bol_aplicaFiltro AndAlso t_dtt_encontrados.Rows(0)("cantidad") = 1 Then
            Dim t_dtt_idRegistro As DataTable = samm_logica.Aplicacion.f_dtt_datosXtabla(a_str_tabla, t_str_filtroFecha, "id", web.f_str_empresaActual(a_str_tabla))
            If t_dtt_idRegistro.Rows.Count = 1 And a_bol_redireccionarRegistro Then
                Dim t_str_direc As String = "../../forms/" & a_str_tabla.Replace(".", "_").Split("_")(0) & "/" & a_str_tabla.Replace(".", "_") & ".aspx?id=" & t_dtt_idRegistro.Rows(0)("id")
                Response.Redirect(t_str_direc)
            End If
        End If
        ' Percentages, colors and ordering must be added before any rendering path binds the
        ' table.
        t_dtt_encontrados = f_dtt_asignarPorcentajes(t_dtt_encontrados, t_detalle, t_str_subgrupos)
        'debemos validar si va en tabla o grafica
        If t_str_subgrupos <> "" AndAlso t_str_subgrupos <> "1" Then
            tr_gri.Visible = True
            tr_texto.Visible = False
            ' The block id becomes a CSS class, for example "BH12", so client script can address
            ' this block's grid.
            Dim t_str_clase = "BH" & t_detalle.a_int_id_bloqueHome.ToString
            grd_link.Attributes.Add("class", t_str_clase)
            ' The chart is used only for preference "2" with between 1 and 5 rows; larger or empty
            ' results fall through to the link grid.
            If t_dtt_encontrados.Rows.Count > 0 And t_dtt_encontrados.Rows.Count <= 5 And t_str_subgrupos = "2" And Not t_str_subgrupos = "3" Then
                grd_link.Attributes("style") = "display:none"
                s_cargarGrafica(t_dtt_encontrados, p_str_campo)
            Else
                grd_link.Attributes("style") = "display:"
                can_canvas.a_str_campo = p_str_campo
                can_canvas.Visible = False
                s_cargarDatatable(t_dtt_encontrados, False)
                If grd_link.Rows.Count > 0 Then
                    If t_detalle.a_int_tipoCampo = samm_logica.enu_tipoCampo.Logica Then
                        For Each t_dro As GridViewRow In grd_link.Rows
                            ' For logic fields the link text is the stored boolean as text, so
                            ' "False" is replaced by the localized "no" and any other value by
                            ' "si", padded with spaces.
                            If CType(t_dro.FindControl("lnk"), HyperLink).Text = "False" Then
                                CType(t_dro.FindControl("lnk"), HyperLink).Text = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Resources.res_etiquetas.no & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                            Else
                                CType(t_dro.FindControl("lnk"), HyperLink).Text = "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Resources.res_etiquetas.si & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;"
                            End If
                        Next
                    End If
                End If

            End If
        Else
            can_canvas.Visible = False
            tr_gri.Visible = False
            tr_texto.Visible = True
            s_cargarDatatable(t_dtt_encontrados, True)
        End If

    End Sub
    ''' <summary>
    ''' Sums the counts and writes the total into the parent's lbl_titulo, replacing any earlier
    ''' "(n)". For example, "X (3)" with a new total of 7 becomes "X " followed by " (7)". The
    ''' naming container must contain lbl_titulo. With no rows, the base filter and table are copied
    ''' to hidden fields for client use.
    ''' </summary>
    Private Sub s_cargarDatatable(p_dtt As DataTable, p_bol_texto As Boolean)
        Dim t_int_cantidad As Integer = 0
        Dim t_lbl_titulo As Label = Nothing
        For Each t_drw As DataRow In p_dtt.Rows
            t_int_cantidad += CType(t_drw("cantidad"), Integer)
        Next
        t_lbl_titulo = CType(Me.NamingContainer.FindControl("lbl_titulo"), Label)
        If t_lbl_titulo.Text.Contains("(") Then
            t_lbl_titulo.Text = t_lbl_titulo.Text.Split("(")(0) & " (" & t_int_cantidad & ")"
        Else
            t_lbl_titulo.Text = t_lbl_titulo.Text & " (" & t_int_cantidad & ")"
        End If
        If Not p_bol_texto Then
            grd_link.DataSource = p_dtt
            grd_link.DataBind()
        Else
            grd_texto.DataSource = p_dtt
            grd_texto.DataBind()
        End If
        If p_dtt.Rows.Count = 0 Then
            hddFiltro.Value = a_str_filtro
            hddTablaFiltro.Value = a_str_tabla
        End If
    End Sub
    ''' <summary>
    ''' Counts attribute values over the records of the block's control that pass the criteria
    ''' filter. The ids of those records become an "in (select id from view_...)" condition, or "in
    ''' (-1)" when there are none. Text and number values are grouped with counts. Dates are
    ''' bucketed into itemsTab intervals, latest first. Options are counted one by one, and those
    ''' with a count above zero are kept, sorted by count ascending. An attribute name that is not
    ''' found leaves a cat_atributo built with id 0.
    ''' </summary>
    Function f_dtt_datosAtributos(ByRef t_detalle As samm_datos.gui_detalleBloqueHome, t_bol_equipo As Boolean, ByRef t_colum As DataColumn, p_str_filtro As String, p_str_tabla As String) As DataTable
        Dim t_dtt_atributo As DataTable = Nothing
        Dim t_dtt_atributo_ As DataTable = samm_datos.cat_atributo.f_dttcat_atributos("atributo='" & t_detalle.a_str_detalleBloqueHome & "'", "1", "id", web.f_str_empresaActual("cat_atributo"))
        Dim t_cat_atributo As New samm_datos.cat_atributo(0, -1)
        If t_dtt_atributo_.Rows.Count > 0 Then
            t_cat_atributo = New samm_datos.cat_atributo(t_dtt_atributo_.Rows(0)("id"), -1)
        End If
        t_dtt_atributo = samm_logica.Aplicacion.f_dtt_datosXtabla(p_str_tabla, p_str_filtro, "id", web.f_str_empresaActual(a_str_tabla))
        Dim t_str_ids As String = samm_logica.Miscelanea.f_str_campoToComas(t_dtt_atributo, "id", ",")
        If t_str_ids <> "" Then
            t_str_ids = " in ( select id from view_" & p_str_tabla.Replace(".", "_") & " where id in (" & t_str_ids & ") )"
        Else
            t_str_ids = " in (-1)"
        End If
        If t_cat_atributo.a_int_id_tipoAtributo = samm_logica.enu_tipoAtributo.Texto Or t_cat_atributo.a_int_id_tipoAtributo = samm_logica.enu_tipoAtributo.Numero Then
            If t_bol_equipo Then
                t_dtt_atributo = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_equipo" & t_str_ids) & ") group by (equipoAtributo", "1", "equipoAtributo as valor,count(id) as cantidad", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_atributo = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_documento" & t_str_ids) & ") group by (documentoAtributo", "1", "documentoAtributo as valor,count(id) as cantidad", web.f_str_empresaActual("doc_documentoAtributo"))
            End If
        ElseIf t_cat_atributo.a_int_id_tipoAtributo = samm_logica.enu_tipoAtributo.Fecha Then
            If t_bol_equipo Then
                t_dtt_atributo = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_equipo" & t_str_ids), "1", "equipoAtributo as valor", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_atributo = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_documento" & t_str_ids), "1", "documentoAtributo as valor", web.f_str_empresaActual("doc_documentoAtributo"))
            End If
            t_dtt_atributo.Columns.Add(t_colum)
            ' Sorting by valor descending puts the latest date first, so t_dat_menor holds the
            ' latest value and t_dat_mayor the earliest, and DateDiff returns a positive span.
            ' Example: with the day strategy, a 10-day span and itemsTab 4 give Fix(2.5)+1 = 3
            ' days per bucket.
            Dim t_dtv As New DataView(t_dtt_atributo, "", "valor desc", DataViewRowState.CurrentRows)
            If t_dtv.Count = 0 Then Return t_dtt_atributo
            Dim t_dat_menor As Date = t_dtv.ToTable.Rows(0)("valor")
            Dim t_dat_mayor As Date = t_dtv.ToTable.Rows(t_dtv.ToTable.Rows.Count - 1)("valor")
            Dim t_lng_dias As Long = DateDiff(f_int_intervalo(t_detalle.a_int_estrategiaFecha), t_dat_mayor, t_dat_menor)
            Dim t_int_intervalos As Double = Fix(t_lng_dias / t_detalle.a_int_itemsTab) + 1
            t_dtt_atributo = f_dtt_acomodarFechas(t_dat_menor, 1, t_dtv, t_int_intervalos, t_detalle.a_int_itemsTab, "valor", t_detalle.a_int_estrategiaFecha)
            t_dtt_atributo = f_dtt_formatoAdecuado(t_dtt_atributo, "valor", t_detalle.a_int_estrategiaFecha)
        ElseIf t_cat_atributo.a_int_id_tipoAtributo = samm_logica.enu_tipoAtributo.Opcion Or t_cat_atributo.a_int_id_tipoAtributo = samm_logica.enu_tipoAtributo.VariasOpcion Then
            ' Every option of the attribute is counted by filtering the raw values on its id;
            ' options with no uses are dropped by the cantidad>0 view.
            Dim t_dtt_opcionAtributo As DataTable = samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & t_cat_atributo.a_int_id, "1", "id,opcionAtributo", web.f_str_empresaActual("equ_opcionAtributo"))
            t_dtt_opcionAtributo.Columns.Add("cantidad", GetType(Integer))
            If t_bol_equipo Then
                t_dtt_atributo = samm_datos.equ_equipoAtributo.f_dttequ_equipoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_equipo" & t_str_ids), "1", "id_opcionAtributo as valor", web.f_str_empresaActual("equ_equipoAtributo"))
            Else
                t_dtt_atributo = samm_datos.doc_documentoAtributo.f_dttdoc_documentoAtributos("id_atributo=" & t_cat_atributo.a_int_id & IIf(t_str_ids = "", "", " and id_documento" & t_str_ids), "1", "id_opcionAtributo as valor", web.f_str_empresaActual("doc_documentoAtributo"))
            End If
            Dim t_dtv As New DataView(t_dtt_atributo)
            For Each t_drw As DataRow In t_dtt_opcionAtributo.Rows
                t_dtv.RowFilter = "valor=" & t_drw("id")
                t_drw("cantidad") = t_dtv.ToTable.Rows.Count
            Next
            Dim t_dtv_filtradas As New DataView(t_dtt_opcionAtributo, "cantidad>0", "cantidad", DataViewRowState.CurrentRows)
            t_dtt_atributo = t_dtv_filtradas.ToTable
        End If
        Return t_dtt_atributo
    End Function
    ''' <summary>
    ''' Splits the time back from p_dat_principal into p_int_items+1 buckets, each p_intervalo units
    ''' wide. Each bucket counts the rows with lower &lt;= value &lt; upper and is kept only when
    ''' the count is above zero. The first bucket's upper bound is moved one hour later so that the
    ''' latest value itself falls inside it. Example: 03/10/2024 00:00, day strategy, interval 3:
    ''' bucket 0 spans 03/07/2024 00:00 to 03/10/2024 01:00, and bucket 1 spans 03/04 to 03/07.
    ''' </summary>
    Public Function f_dtt_acomodarFechas(p_dat_principal As Date, p_int_posicion As Integer, p_dtv As DataView, p_intervalo As Double, p_int_items As Integer, p_str_columna As String, p_int_estrategia As Integer) As DataTable
        Dim t_dtt_resultados As New DataTable
        t_dtt_resultados.Columns.Add(p_str_columna)
        t_dtt_resultados.Columns.Add("cantidad") 'guarda las filas que se van a insertar o a modificar
        If p_int_items > 0 Then
            Dim t_int_posicionFila As Integer = 0
            For t_int_fila As Integer = t_int_posicionFila To p_int_items
                Dim t_drw As DataRow = t_dtt_resultados.NewRow
                '*** inicio logica añadida para el ultimo dia 
                '*** iniciamos sacando el valor de la ultima fecha para que la incluya en el grupo
                '*** este valor es fecha al dar + 1
                Dim t_str_fechaAlDar As String
                If t_int_fila = 0 Then
                    t_str_fechaAlDar = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * -t_int_fila, 1)
                Else
                    t_str_fechaAlDar = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * -t_int_fila)
                End If
                '***fin logica añadida para el ultimo dia

                Dim t_str_fechaDeDar As String = f_dat_fecha(p_dat_principal, p_int_estrategia, p_intervalo * (-t_int_fila - 1))
                ' The label "upper * lower" is the format that f_dtt_formatoAdecuado and
                ' s_seleccionTab later split.
                t_drw(p_str_columna) = t_str_fechaAlDar & " * " & t_str_fechaDeDar
                'se establece el filtro y las fechas limite
                Dim t_str_filtroAntes As String
                t_str_filtroAntes = p_str_columna & ">='" & t_str_fechaDeDar & "' and " & p_str_columna & "<'" & t_str_fechaAlDar & "'"
                t_drw("cantidad") = p_dtv.ToTable.Select(t_str_filtroAntes).Length
                If t_drw("cantidad") > 0 Then
                    ' When earlier buckets were skipped, the index exceeds the row count and
                    ' InsertAt appends the row, so the rows stay in latest-first order.
                    t_dtt_resultados.Rows.InsertAt(t_drw, t_int_fila)
                End If
            Next
        End If
        Return t_dtt_resultados
    End Function
    ''' <summary>
    ''' Adds textoP and creaLink to a copy of the schema. If the first value is an "upper * lower"
    ''' label, each row is parsed into its two dates. A header row without a link is inserted
    ''' whenever f_str_adicionarFilaCambioFecha reports a change, followed by the data row labelled
    ''' with f_str_FormatoFinal of the lower date. Otherwise each value is shown as one full date.
    ''' </summary>
    Public Function f_dtt_formatoAdecuado(p_dtt As DataTable, p_str_columna As String, p_int_estrategia As Integer) As DataTable
        Dim p_cont As Integer = 0
        Dim t_dat_fecha1 As Date
        Dim t_drw_final As DataRow
        Dim t_dat_fecha2 As Date
        Dim separador1 As String() = New String() {" * "}
        Dim t_dtt_final As New DataTable
        Dim t_str_textoFecha As String
        For Each t_col As DataColumn In p_dtt.Columns
            t_dtt_final.Columns.Add(t_col.ColumnName, t_col.DataType)
        Next
        t_dtt_final.Columns.Add("textoP")
        t_dtt_final.Columns.Add("creaLink", System.Type.GetType("System.Boolean"))
        t_str_textoFecha = ""
        p_cont = 0
        Dim t_bol_condiciones As Boolean = False
        If p_dtt.Rows.Count > 0 Then
            If p_dtt.Rows(0)(p_str_columna).ToString.Split(separador1, StringSplitOptions.RemoveEmptyEntries).Length = 2 Then
                t_bol_condiciones = True
            End If
        End If
        If t_bol_condiciones Then
            For Each t_drw As DataRow In p_dtt.Rows
                t_drw_final = t_dtt_final.NewRow
                ' The month/day/year text is reordered to day/month/year before conversion, so
                ' Convert.ToDateTime with the current culture reads it as day first.
                t_dat_fecha2 = Convert.ToDateTime(t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(1) & "/" & t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(0) & "/" & t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(0).Split("/")(2))
                t_dat_fecha1 = Convert.ToDateTime(t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(1) & "/" & t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(0) & "/" & t_drw(p_str_columna).Split(separador1, StringSplitOptions.RemoveEmptyEntries)(1).Split("/")(2))
                t_str_textoFecha = f_str_adicionarFilaCambioFecha(t_dat_fecha2, t_dat_fecha1, p_int_estrategia)
                If Not t_str_textoFecha = "" Then
                    t_drw_final("textoP") = t_str_textoFecha
                    t_drw_final("creaLink") = False
                    t_dtt_final.Rows.InsertAt(t_drw_final, p_cont)
                    p_cont = p_cont + 1
                    t_drw_final = t_dtt_final.NewRow
                End If
                t_drw_final(p_str_columna) = t_drw(p_str_columna)
                t_drw_final("textoP") = f_str_FormatoFinal(t_dat_fecha1, p_int_estrategia)
                t_drw_final("cantidad") = t_drw("cantidad")
                t_drw_final("creaLink") = True
                t_dtt_final.Rows.Add(t_drw_final)
                p_cont = p_cont + 1
            Next
        Else
            ' In single mode t_dat_fecha1 is never assigned, which does not matter because the
            ' unica path formats only the first date.
            For Each t_drw As DataRow In p_dtt.Rows
                t_drw_final = t_dtt_final.NewRow
                t_dat_fecha2 = CDate(t_drw(p_str_columna))
                t_str_textoFecha = f_str_adicionarFilaCambioFecha(t_dat_fecha2, t_dat_fecha1, p_int_estrategia, True)
                If Not t_str_textoFecha = "" Then
                    t_drw_final(p_str_columna) = t_drw(p_str_columna)
                    t_drw_final("textoP") = t_str_textoFecha
                    t_drw_final("creaLink") = True
                    t_drw_final("cantidad") = t_drw("cantidad")
                    t_dtt_final.Rows.InsertAt(t_drw_final, p_cont)
                    p_cont = p_cont + 1
                    t_drw_final = t_dtt_final.NewRow
                End If
            Next
        End If

        Return t_dtt_final
    End Function

    ''' <summary>
    ''' With p_bol_unica, returns the full date for display (with the time for the hour strategy).
    ''' Otherwise it returns a header text when the two dates differ at the next larger unit: the
    ''' day number for hours, the month for days and weeks, and the year for months. Years and
    ''' unknown strategies give "", meaning no header.
    ''' </summary>
    Public Function f_str_adicionarFilaCambioFecha(p_dat_fecha1 As Date, p_dat_fecha2 As Date, p_int_estrategia As Integer, Optional p_bol_unica As Boolean = False) As String
        If p_bol_unica Then
            Select Case p_int_estrategia
                Case samm_logica.enu_estrategiaFecha.hora_
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy HH:mm")
                Case samm_logica.enu_estrategiaFecha.Dia
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case samm_logica.enu_estrategiaFecha.semanas
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case samm_logica.enu_estrategiaFecha.Meses
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case samm_logica.enu_estrategiaFecha.Años
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
                Case Else
                    Return Format(p_dat_fecha1, "dd/MMMM/yyyy")
            End Select
        Else
            Select Case p_int_estrategia
                Case samm_logica.enu_estrategiaFecha.hora_
                    If CInt(Format(p_dat_fecha1, "dd")) <> CInt(Format(p_dat_fecha2, "dd")) Then

                        Return Format(p_dat_fecha1, "dddd dd MMMM")

                    End If
                Case samm_logica.enu_estrategiaFecha.Dia
                    If CInt(Format(p_dat_fecha1, "MM")) <> CInt(Format(p_dat_fecha2, "MM")) Then

                        Return Format(p_dat_fecha1, "MMMM yyyy")

                    End If
                Case samm_logica.enu_estrategiaFecha.semanas
                    If CInt(Format(p_dat_fecha1, "MM")) <> CInt(Format(p_dat_fecha2, "MM")) Then
                        Return Format(p_dat_fecha1, "yyyy")
                    End If
                Case samm_logica.enu_estrategiaFecha.Meses

                    If CInt(Format(p_dat_fecha1, "yyyy")) <> CInt(Format(p_dat_fecha2, "yyyy")) Then
                        Return Format(p_dat_fecha1, "yyyy MMM")

                    End If
                Case samm_logica.enu_estrategiaFecha.Años
                    Return ""
                Case Else
                    Return ""
            End Select
            Return ""

        End If

    End Function
    ''' <summary>
    ''' Short label for one bucket. The week strategy gives the year and the week number, for
    ''' example "2024/7". "hh" is the 12-hour clock, without AM or PM.
    ''' </summary>
    Public Function f_str_FormatoFinal(p_dat_fecha As Date, p_int_estrategia As Integer) As String
        Select Case p_int_estrategia
            Case samm_logica.enu_estrategiaFecha.hora_
                Return Format(p_dat_fecha, "hh:mm")
            Case samm_logica.enu_estrategiaFecha.Dia
                Return Format(p_dat_fecha, "ddd dd hh:mm")
            Case samm_logica.enu_estrategiaFecha.semanas
                Return Format(p_dat_fecha, "yyyy/") & samm_logica.Miscelanea.f_int_numerosemanaAño(p_dat_fecha)
            Case samm_logica.enu_estrategiaFecha.Meses
                Return Format(p_dat_fecha, "yyyy/MMM")
            Case samm_logica.enu_estrategiaFecha.Años
                Return Format(p_dat_fecha, "MMMM/yyyy")
            Case Else
                Return Format(p_dat_fecha, "MMMM/yyyy")
        End Select

    End Function

    ''' <summary>
    ''' Shifts by p_int_add hours first, then by p_int_tamaño units of the strategy (weeks as 7
    ''' days, unknown strategies as years). The result uses the "MM/dd/yyyy HH:mm" layout that the
    ''' label parsers expect. Example: 03/10/2024 00:00, day strategy, size -3, add 1 gives
    ''' 03/07/2024 01:00.
    ''' </summary>
    Public Function f_dat_fecha(p_dat_fecha As Date, p_int_estrategia As Integer, p_int_tamaño As Integer, Optional p_int_add As Integer = 0) As String
        p_dat_fecha = p_dat_fecha.AddHours(p_int_add)
        Select Case p_int_estrategia
            Case samm_logica.enu_estrategiaFecha.hora_

                Return Format(p_dat_fecha.AddHours(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case samm_logica.enu_estrategiaFecha.Dia
                Return Format(p_dat_fecha.AddDays(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case samm_logica.enu_estrategiaFecha.semanas
                Return Format(p_dat_fecha.AddDays(p_int_tamaño * 7), "MM/dd/yyyy HH:mm")
            Case samm_logica.enu_estrategiaFecha.Meses
                Return Format(p_dat_fecha.AddMonths(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case samm_logica.enu_estrategiaFecha.Años
                Return Format(p_dat_fecha.AddYears(p_int_tamaño), "MM/dd/yyyy HH:mm")
            Case Else
                Return Format(p_dat_fecha.AddYears(p_int_tamaño), "MM/dd/yyyy HH:mm")
        End Select
    End Function
    ''' <summary>
    ''' Weekday makes DateDiff count whole weeks. A strategy matching none of the branches returns
    ''' the enum's default value, DateInterval.Year.
    ''' </summary>
    Public Function f_int_intervalo(p_int_estrategia As Integer) As DateInterval
        If p_int_estrategia = samm_logica.enu_estrategiaFecha.hora_ Then
            Return DateInterval.Hour
        ElseIf p_int_estrategia = samm_logica.enu_estrategiaFecha.Dia Then
            Return DateInterval.Day
        ElseIf p_int_estrategia = samm_logica.enu_estrategiaFecha.semanas Then
            Return DateInterval.Weekday
        ElseIf p_int_estrategia = samm_logica.enu_estrategiaFecha.Meses Then
            Return DateInterval.Month
        ElseIf p_int_estrategia = samm_logica.enu_estrategiaFecha.Años Then
            Return DateInterval.Year
        End If

    End Function

    ''' <summary>
    ''' Updates the title total in the same way as s_cargarDatatable, then hands the rows and the
    ''' tab's "campo|id" to the 300 by 150 canvas and binds it with the control's record id.
    ''' </summary>
    Private Sub s_cargarGrafica(p_dtt_datos As DataTable, p_str_campo As String)
        Dim t_int_cantidad As Integer = 0
        Dim t_lbl_titulo As Label = Nothing
        For Each t_drw As DataRow In p_dtt_datos.Rows
            t_int_cantidad += CType(t_drw("cantidad"), Integer)
        Next
        t_lbl_titulo = CType(Me.NamingContainer.FindControl("lbl_titulo"), Label)
        If t_lbl_titulo.Text.Contains("(") Then
            t_lbl_titulo.Text = t_lbl_titulo.Text.Split("(")(0) & " (" & t_int_cantidad & ")"
        Else
            t_lbl_titulo.Text = t_lbl_titulo.Text & " (" & t_int_cantidad & ")"
        End If
        With can_canvas
            .Visible = True
            .a_str_tabla = a_str_tabla
            .a_dtt_tabla = p_dtt_datos
            .a_str_campo = p_str_campo
            .a_int_ancho = 300
            .a_int_largo = 150
            .s_enlazar(a_int_idRegistro)
        End With

    End Sub

    ''' <summary>
    ''' Adds display columns and ordering to the result rows. The module color is taken from
    ''' gui_funcionalidad through the block's colorModulo. Non-numeric counts are set to 0 before
    ''' summing. "por" is relative to the largest count and "porh" to the total; for example, counts
    ''' 2, 5 and 3 give 40 and 20 for the row with 2. Rows matching the largest count are marked
    ''' red. Links are made absolute, with commas and quotes encoded.
    ''' </summary>
    Private Function f_dtt_asignarPorcentajes(p_dtt As DataTable, p_detalle As samm_datos.gui_detalleBloqueHome, p_str_preferencia As String) As DataTable
        Dim t_dtt_color As DataTable = samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and nombrecomando in(select gui.colorModulo from gui_bloqueHome gui where gui.id=" & p_detalle.a_int_id_bloqueHome & ")", "", "top 1 nombreControl", web.f_str_empresaActual("gui_funcionalidad"))
        Dim t_str_color As String = ""
        If t_dtt_color.Rows.Count > 0 Then
            t_str_color = t_dtt_color.Rows(0)("nombreControl")
        End If
        Dim t_bloque As New samm_datos.gui_bloqueHome(p_detalle.a_int_id_bloqueHome, -1)
        Dim t_dbl_sumatoria As Double = 0.0
        For Each t_drw_registro As DataRow In p_dtt.Rows
            If IsNumeric(t_drw_registro("cantidad")) Then
                t_dbl_sumatoria += t_drw_registro("cantidad")
            Else
                t_drw_registro("cantidad") = 0
            End If
        Next
        p_dtt.Columns.Add("por", GetType(Integer))
        p_dtt.Columns.Add("color", GetType(String))
        p_dtt.Columns.Add("tooltip", GetType(String))
        p_dtt.Columns.Add("mayor", GetType(Boolean))
        p_dtt.Columns.Add("porh", GetType(Integer))
        p_dtt.Columns.Add("tregistros", GetType(Integer))
        p_dtt.Columns.Add("tmayor", GetType(Integer))
        p_dtt.Columns.Add("tidbh", GetType(Integer))
        Dim t_int_mayor As Integer = f_int_obtenerMayor(p_dtt)
        For Each t_drw_registro As DataRow In p_dtt.Rows
            ' For tipoCampo 5 the tooltip "start-end" is built according to estrategiaFecha, and
            ' its two halves are turned into a range on the field, plus the block filter, that is
            ' appended to the link. The halves are split on "-", so the dates in the tooltip must
            ' not contain "-".
            If p_detalle.a_int_tipoCampo = 5 Then
                If p_detalle.a_int_estrategiaFecha = 0 Then
                    t_drw_registro("tooltip") = t_drw_registro("fechaCompromiso_fh") & "-" & t_drw_registro("fechaCompromisoFin_fh")
                End If
                If p_detalle.a_int_estrategiaFecha = 4 Then
                    t_drw_registro("tooltip") = samm_logica.Miscelanea.f_str_tooltipfechas_mes(CType(t_drw_registro("ano"), Integer), CType(t_drw_registro("mes"), Integer))
                End If
                If p_detalle.a_int_estrategiaFecha = 3 Then
                    t_drw_registro("tooltip") = t_drw_registro("fechaInicio") & "-" & t_drw_registro("fechaFin")
                End If
                t_drw_registro("link") = web.f_str_limpiarUrl(t_drw_registro("link") & samm_datos.Idae.f_str_fechaBD_hora(CType(t_drw_registro("tooltip").ToString.Split("-")(0), Date)) & " <= " & p_detalle.a_str_detalleBloqueHome & "  and  " & samm_datos.Idae.f_str_fechaBD_hora(CType(t_drw_registro("tooltip").ToString.Split("-")(1), Date)) & " >= " & p_detalle.a_str_detalleBloqueHome & IIf(Not t_bloque.a_str_filtro = "", " and " & t_bloque.a_str_filtro, ""))
            Else
                t_drw_registro("tooltip") = t_drw_registro("texto")
            End If
            ' Preference "1" (text grid) shortens texts longer than 15 characters to 15 characters
            ' followed by "...", while the tooltip keeps the full text.
            If p_str_preferencia = "1" AndAlso t_drw_registro("texto").ToString.Length > 15 Then
                t_drw_registro("texto") = t_drw_registro("texto").ToString.Substring(0, 15) & "..."
            End If
            If t_drw_registro("cantidad") = t_int_mayor Then
                t_drw_registro("mayor") = True
                t_drw_registro("color") = "#F80505"
            Else
                t_drw_registro("mayor") = False
                t_drw_registro("color") = t_str_color
            End If
            t_drw_registro("por") = Math.Round((CType(t_drw_registro("cantidad"), Double) * 100) / t_int_mayor, 1)
            t_drw_registro("link") = web.f_str_sitioWeb() & t_drw_registro("link").Replace("~", "").Replace(",", "%2C").Replace("'", "%27")
            t_drw_registro("porh") = Math.Round((CType(t_drw_registro("cantidad"), Double) * 100) / t_dbl_sumatoria, 1)
            t_drw_registro("tregistros") = t_dbl_sumatoria
            t_drw_registro("tmayor") = t_int_mayor
            t_drw_registro("tidbh") = p_detalle.a_int_id_bloqueHome
        Next
        ' tipoCampo 5 keeps its chronological order; other types are sorted by text or count, or
        ' by "orden" when option 4 is chosen and that column exists. ToTable copies the rows in
        ' the view's sort order.
        If p_detalle.a_int_tipoCampo <> 5 Then
            Dim t_dtv_encontrados As DataView = p_dtt.DefaultView
            t_dtv_encontrados.RowStateFilter = DataViewRowState.CurrentRows
            Select Case p_detalle.a_int_ordenResultados
                Case 0
                    t_dtv_encontrados.Sort = "texto asc"
                Case 1
                    t_dtv_encontrados.Sort = "texto desc"
                Case 2
                    t_dtv_encontrados.Sort = "cantidad asc"
                Case 3
                    t_dtv_encontrados.Sort = "cantidad desc"
                Case 4
                    If t_dtv_encontrados.Table.Columns.Contains("orden") Then
                        t_dtv_encontrados.Sort = "orden asc"
                    End If
            End Select
            p_dtt = t_dtv_encontrados.ToTable
            t_dtv_encontrados = Nothing
        End If

        Return p_dtt
    End Function
    ''' <summary>
    ''' Starts at 0, so an empty table or one with only zero counts yields 0.
    ''' </summary>
    Private Function f_int_obtenerMayor(p_dtt As DataTable) As Integer
        Dim t_int_mayor As Integer = 0
        For Each t_dtr_principal As DataRow In p_dtt.Rows
            If t_dtr_principal("cantidad") > t_int_mayor Then
                t_int_mayor = t_dtr_principal("cantidad")
            End If
        Next
        Return t_int_mayor
    End Function

    ''' <summary>
    ''' Same search as lnkFiltro. The result rows store this button's ClientID in btnhome so client
    ''' script can trigger it.
    ''' </summary>
    Protected Sub lnb_filtro_Click(sender As Object, e As EventArgs) Handles lnb_filtro.Click
        s_consultar(False)
    End Sub
End Class
