' Builds a checklist form page for the list id given in the query string and fills its repeaters.
' Each request's Init loads the list title, binds a repeater of sections in which every attribute
' gets its option list, and binds repeaters of clients, dependent options and families. It also
' emits startup scripts that hand the browser the site, list id, session id and JSON data. The
' template table is held in an instance field, so any handler that rebinds the sections must call
' s_enlazaGrilla first to reload it.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class forms_samm_checkdest
    Inherits samm_web.FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents menuFinal1 As Global.samm_controles.controles_samm7_menuM
    Protected WithEvents lblTituloPlantilla As Global.System.Web.UI.WebControls.Label
    Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hddIdAtributo As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents dtlPlantilla As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents drpAtributos As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents rptOpcionesDep As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents updPlantilla As Global.System.Web.UI.UpdatePanel
    Protected WithEvents rptFamilia As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents rptTercerosDup As Global.System.Web.UI.WebControls.Repeater

    ''' <summary>
    ''' Exposes the request's profile cast to DefaultProfile, hiding the inherited member.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return DirectCast(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected Shadows ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' List id kept in ViewState, but Page_Init overwrites it from the query string on every
    ''' request.
    ''' </summary>
    Public Property m_idLista() As Integer
        Get
            Return ViewState("m_idLista")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_idLista") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' A missing "id" converts to 0. A non-numeric value makes CInt throw.
        m_idLista = CInt(Me.Request.QueryString.Item("id"))

        s_iniciar()

    End Sub

    Dim m_dtt_todaLaPlantillas As DataTable

    Public Sub s_iniciar()
        ' Publishes globalSite, globalLista and gToken (the session id) as script globals for
        ' client code. Script key "1" keeps it from being registered twice on one page.
        ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType(), "1", "var globalSite='" & samm_web.web.f_str_sitioWeb & "';var globalLista=" & Me.m_idLista & ";var gToken='" & Me.Session.SessionID & "';", True)
        Me.Title = "Formulario - SAMM"
        ' The -1 second argument is passed as is. Only the title text is used.
        lblTituloPlantilla.Text = New capadatos.samm_datos.cat_pruebaCheckList(Me.m_idLista, -1).a_str_pruebaCheckList

        ' The grid is bound before the lists. Each call reloads m_dtt_todaLaPlantillas.
        s_enlazaGrilla()
        s_enlazaListas()

    End Sub
    Public Function ConvertDataTabletoString() As String
        Dim dtt_clientes As DataTable = capadatos.samm_datos.ter_tercero.f_dttter_terceros("escliente = 1 and active = 1", "", "", samm_web.web.f_str_empresaActual)
        Return Newtonsoft.Json.JsonConvert.SerializeObject(dtt_clientes, Newtonsoft.Json.Formatting.Indented, New Newtonsoft.Json.JsonSerializerSettings With {.StringEscapeHandling = Newtonsoft.Json.StringEscapeHandling.EscapeHtml})
    End Function

    ''' <summary>
    ''' Same as above for checklists whose code starts with "PLA". Columns are id and the name
    ''' aliased as "lista", sorted by name.
    ''' </summary>
    Public Function ConvertDataTabletoMenuString() As String

        Dim dtt_plantillas As DataTable = capadatos.samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes("pruebachecklist_codigo like 'PLA%'", "pruebachecklist", "id,pruebachecklist lista", samm_web.web.f_str_empresaActual)
        Return Newtonsoft.Json.JsonConvert.SerializeObject(dtt_plantillas, Newtonsoft.Json.Formatting.Indented, New Newtonsoft.Json.JsonSerializerSettings With {.StringEscapeHandling = Newtonsoft.Json.StringEscapeHandling.EscapeHtml})
    End Function

    Public Sub s_enlazaListas()
        ' This client query is run again inside ConvertDataTabletoString for the asignar script.
        rptTercerosDup.DataSource = capadatos.samm_datos.ter_tercero.f_dttter_terceros("escliente = 1 and active = 1", "", "", samm_web.web.f_str_empresaActual)
        rptTercerosDup.DataBind()
        ' The JSON is passed straight into the client functions asignar and menu, which must exist
        ' in the page markup.
        Me.ClientScript.RegisterStartupScript(GetType(Page), "asignar", "asignar(" & ConvertDataTabletoString() & ");", True)
        Me.ClientScript.RegisterStartupScript(GetType(Page), "menu", "menu(" & ConvertDataTabletoMenuString() & ");", True)
        'Opciones desplegables
        Dim m_dtt_tipoAtributos = capadatos.samm_datos.cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaChecklist=" & Me.m_idLista & " and cat_atributo_id_tipoAtributo=9", "orden", "cat_atributo_atributo atributo,id_atributo,orden", samm_web.web.f_str_empresaActual)
        ' The dropdown is always hidden here. The dependent options are shown through
        ' rptOpcionesDep instead.
        drpAtributos.Visible = False
        ' Only attributes of type 9 are used. If there are none, rptOpcionesDep stays unbound.
        If (m_dtt_tipoAtributos.Rows.Count > 0) Then
            ' Loads options for all type-9 attributes in one query, using their ids joined with
            ' commas. Each option's text is "attribute - option" and its active flag starts at 0.
            Dim m_dtt_opcionAtributos = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo in(" & samm_logica.Miscelanea.f_str_campoToComas(m_dtt_tipoAtributos, "id_atributo", ",") & ")", "cat_atributo_atributo,id", "id,cat_atributo_atributo + ' - '+ opcionatributo opcionatributo,0 active,id_atributo", samm_web.web.f_str_empresaActual)
            m_dtt_opcionAtributos.Columns.Add("orden")
            For Each v_row As DataRow In m_dtt_opcionAtributos.Rows
                ' Copies the parent attribute's orden onto each option. The match always exists
                ' because options were fetched only for these attribute ids. For example, an
                ' option of attribute 12 with orden 3 gets orden 3.
                v_row("orden") = m_dtt_tipoAtributos.Select("id_atributo=" & v_row("id_atributo"))(0)("orden")
            Next

            ' Sorting by orden and then id groups options by their attribute's form position.
            Dim m_dvw_opcionAtributos = New DataView(m_dtt_opcionAtributos, "", "orden,id", DataViewRowState.CurrentRows)

            rptOpcionesDep.DataSource = m_dvw_opcionAtributos
            rptOpcionesDep.DataBind()
        End If

        'Familias
        rptFamilia.DataSource = capadatos.samm_datos.gen_familia.f_dttgen_familias("", "familia", "", samm_web.web.f_str_empresaActual)
        rptFamilia.DataBind()

    End Sub

    Private Sub s_enlazaGrilla()

        Dim m_serPlantillas As samcore.IServiciosPlantillas = samcore.FServiciosPlantillas.getServiciosPlantillas( _
            samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual)
        ' The template rows feed both f_dttSecciones, which needs the idSeccion values, and
        ' f_dttAtributos for each section.
        m_dtt_todaLaPlantillas = m_serPlantillas.obtenerPlantilla(Me.m_idLista)

        ' With an empty template the section repeater is left unbound and renders nothing.
        If (m_dtt_todaLaPlantillas.Rows.Count > 0) Then
            dtlPlantilla.DataSource = f_dttSecciones()
            dtlPlantilla.DataBind()
        End If

    End Sub

    Private Function f_dttSecciones() As DataTable
        ' Loads only the sections used by the template, ordered by orden, with an empty icoSec
        ' column to fill in below.
        Dim m_dtt_secciones = capadatos.samm_datos.cat_seccionAtributo.f_dttcat_seccionAtributos("id in(" & samm_logica.Miscelanea.f_str_campoToComas(m_dtt_todaLaPlantillas, "idSeccion", ",") & ")", "orden", "id as idseccion,seccionatributo seccion, '' icoSec,seccionAtributo_codigo codigo", samm_web.web.f_str_empresaActual)
        For Each v_dtr As DataRow In m_dtt_secciones.Rows
            ' The icon is chosen from the code text before the first "-". For example, "equ-02"
            ' gives "EQU", which maps to "domain". Other prefixes keep an empty icon.
            Select Case v_dtr("codigo").ToString.Split("-"c)(0).ToUpper
                Case "SUC"
                    v_dtr("icoSec") = "person_pin"
                Case "EQU"
                    v_dtr("icoSec") = "domain"
                Case "CPT"
                    v_dtr("icoSec") = "scanner"
            End Select
        Next
        f_dttSecciones = m_dtt_secciones
    End Function

    Private Function f_dttAtributos(ByVal idSeccion As Integer) As DataTable

        ' Selects this section's template rows. ToTable copies them so columns can be added
        ' without changing the shared template table.
        Dim m_dv = New DataView(m_dtt_todaLaPlantillas, "idSeccion=" & idSeccion, "", DataViewRowState.CurrentRows)
        Dim m_dtt_atributos As DataTable = m_dv.ToTable
        m_dtt_atributos.Columns.Add("ico")
        m_dtt_atributos.Columns.Add("opciones", GetType(Boolean))

        For Each v_dtr As DataRow In m_dtt_atributos.Rows
            ' tipo values 1 to 9 each map to a Material icon name. Other values leave ico empty.
            If v_dtr("tipo") = 1 Then
                v_dtr("ico") = "text_format"
            End If
            If v_dtr("tipo") = 2 Then
                v_dtr("ico") = "looks_3"
            End If
            If v_dtr("tipo") = 3 Then
                v_dtr("ico") = "date_range"
            End If
            If v_dtr("tipo") = 4 Then
                v_dtr("ico") = "list"
            End If
            If v_dtr("tipo") = 5 Then
                v_dtr("ico") = "done_all"
            End If
            If v_dtr("tipo") = 6 Then
                v_dtr("ico") = "notes"
            End If
            If v_dtr("tipo") = 7 Then
                v_dtr("ico") = "cloud_upload"
            End If
            If v_dtr("tipo") = 8 Then
                v_dtr("ico") = "message"
            End If
            If v_dtr("tipo") = 9 Then
                v_dtr("ico") = "filter_list"
            End If
            ' Flags the types that carry an option list (4, 5 and 9). The nested repeater's markup
            ' can use this flag.
            v_dtr("opciones") = v_dtr("tipo") = 4 Or v_dtr("tipo") = 5 Or v_dtr("tipo") = 9
        Next
        f_dttAtributos = m_dtt_atributos
    End Function

    Protected Sub dtlPlantilla_ItemDataBound(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles dtlPlantilla.ItemDataBound
        ' Each section item must contain a dtlSeccion repeater and a lblIdSeccion label holding
        ' the section id.
        Dim m_dtllst As Repeater = e.Item.FindControl("dtlSeccion")
        Dim m_lblIdSeccion As Label = e.Item.FindControl("lblIdSeccion")
        m_dtllst.DataSource = f_dttAtributos(CType(m_lblIdSeccion.Text, Integer))
        ' Resets the position counter before this section's attribute items are bound, so the
        ' counter indexes from this section's first row.
        a_int_posAtributo = 0
        ' The handler is attached to the nested repeater just created for this item, so it fires
        ' once for each attribute of this section.
        AddHandler m_dtllst.ItemDataBound, AddressOf databoundRepeatOpcionesAtributo
        m_dtllst.DataBind()
    End Sub

    Dim a_int_posAtributo As Integer
    ''' <summary>
    ''' Binds an attribute's option repeater. The attribute id is read by position:
    ''' a_int_posAtributo is the index of the current row in the section's table and rises by one
    ''' per item. For example, the third attribute bound reads row 2's id. This depends on items
    ''' binding in row order after the reset in dtlPlantilla_ItemDataBound.
    ''' </summary>
    Public Sub databoundRepeatOpcionesAtributo(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs)

        Dim m_dtllst As Repeater = e.Item.FindControl("rptOpcionAtributo")
        Dim m_drv = DirectCast(e.Item.DataItem, DataRowView)

        Dim m_dvw = m_drv.DataView
        ' Each call copies the DataView's table just to read one row.
        Dim m_str_idAtributo As String = m_dvw.ToTable.Rows(a_int_posAtributo).Item("id")

        m_dtllst.DataSource = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & m_str_idAtributo, "", "", samm_web.web.f_str_empresaActual)
        m_dtllst.DataBind()
        a_int_posAtributo = a_int_posAtributo + 1

    End Sub

    Protected Sub LinkButton1_Click(sender As Object, e As EventArgs) Handles LinkButton1.Click

        ' Rebinds the sections so the postback renders with fresh template data.
        s_enlazaGrilla()
        ' Encodes the hidden field as a quoted JavaScript string, so it is concatenated into the
        ' script as a literal, for example 'liAtributo_' + "15".
        Dim id = HttpUtility.JavaScriptStringEncode(Me.hddIdAtributo.Value, True)

        ' Marks the chosen attribute's tab as active and shows its panel after the partial
        ' postback, keeping the user on the attribute they were working on.
        ScriptManager.RegisterStartupScript(Me, Me.Page.GetType(), "abrirAtb", "var li = document.getElementById('liAtributo_' + " & id & ");li.setAttribute('class', 'active');" &
            "var div = document.getElementById('divAtributo_' + " & id & ");div.setAttribute('style', 'display: block;');", True)

    End Sub

    Protected Sub drpAtributos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpAtributos.SelectedIndexChanged
        ' Runs only if the dropdown has a bound DataTable with rows. An unbound dropdown would
        ' make this cast fail.
        If (CType(drpAtributos.DataSource, DataTable).Rows.Count > 0) Then
            ' Val turns a non-numeric selection into 0. The option text here is the plain option
            ' without the attribute prefix.
            rptOpcionesDep.DataSource = capadatos.samm_datos.equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo =" & Val(drpAtributos.SelectedValue), "", "id,opcionatributo,0 active,id_atributo", samm_web.web.f_str_empresaActual)
            rptOpcionesDep.DataBind()
        End If

    End Sub

End Class
