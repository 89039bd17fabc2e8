' A user control that frames one home-page panel: on load it binds a record id, then either binds
' the generic child control or loads a named .ascx into the panel. It shows the search and new
' links only when they hold a real URL, and colours the header from a lookup keyed by the module
' colour name. Control name, colour, filter and generic flag live in ViewState, while title and
' URLs live in the child controls' own properties.
Imports capadatos.samm_datos
Imports samm_web

Public Class controles_paginaInicio_marco
    Inherits Componente

    Public Property [a_str_nombreControl]() As String
        Get
            Return CType(Me.ViewState("a_str_nombreControl"), String)
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_nombreControl") = value
        End Set
    End Property

    Public Property [a_str_titulo]() As String
        Get
            Return lbl_titulo.Text
        End Get
        Set(ByVal value As String)
            lbl_titulo.Text = value
        End Set
    End Property

    Public Property [a_str_urlBusqueda]() As String
        Get
            Return lnkBuscar.NavigateUrl
        End Get
        Set(ByVal value As String)
            ' The "[USR]" token becomes the current user id and "~" is prefixed, so a value of "#"
            ' yields "~#", which s_enlazar treats as no link.
            lnkBuscar.NavigateUrl = "~" & value.Replace("[USR]", CStr(web.f_int_usuarioActual))
        End Set
    End Property

    Public Property [a_str_urlNuevo]() As String
        Get
            Return lnkNuevo.NavigateUrl
        End Get
        Set(ByVal value As String)
            lnkNuevo.NavigateUrl = "~" & value.Replace("[USR]", CStr(web.f_int_usuarioActual))
        End Set
    End Property

    Public Property [a_str_colorModulo]() As String
        Get
            Return CType(Me.ViewState("a_str_colorModulo"), String)
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_colorModulo") = value
        End Set
    End Property
    Public Property [a_str_filtro]() As String
        Get
            Return CType(Me.ViewState("a_str_filtro"), String)
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_filtro") = value
        End Set
    End Property
    Public Property [a_bol_esGenerico]() As Boolean
        Get
            ' A missing ViewState entry converts to False, so the panel is non-generic by default.
            Return CType(Me.ViewState("a_bol_esGenerico"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.ViewState("a_bol_esGenerico") = value
        End Set
    End Property
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        ' A name never stored in ViewState is Nothing, which VB compares as equal to "", so
        ' nothing is bound in that case.
        If a_str_nombreControl <> "" Then
            If a_bol_esGenerico Then
                hm.s_enlazar(a_int_idRegistro)
            Else
                hm.Visible = False
                ' Dynamically added controls are not persisted, so this runs on every request
                ' through Page_Load.
                pnl.Controls.Add(LoadControl("~/controles/paginainicio/" & a_str_nombreControl & ".ascx"))
            End If

            ' "~#" or a bare "~" means the URL was set to "#" or "".
            lnkBuscar.Visible = a_str_urlBusqueda <> "~#" And a_str_urlBusqueda <> "~"

            lnkNuevo.Visible = a_str_urlNuevo <> "~#" And a_str_urlNuevo <> "~"

            Call s_colorFondo()

        End If
    End Sub

    Public Sub s_colorFondo()
        Dim dtb_funcionalidades As DataTable
        ' Takes the first row whose nombrecomando equals the colour name; single quotes are
        ' doubled to keep the name inside the SQL literal.
        dtb_funcionalidades = gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and nombrecomando='" & Replace(a_str_colorModulo, "'", "''") & "'", "", "top 1 nombreControl", web.f_str_empresaActual("gui_funcionalidad"))
        If dtb_funcionalidades.Rows.Count = 0 Then
            tbl_colorFondo.Style.Item("background-color") = "gray"
        Else
            tbl_colorFondo.Style.Item("background-color") = CStr(dtb_funcionalidades.Rows(0).Item("nombreControl"))
        End If
    End Sub
    Public Sub s_inicializarControles()
        ' If the panel's display is '', it becomes 'none' and the image bt_minimizarb.png;
        ' otherwise it becomes '' and bt_minimizara.png. Returning false stops the postback.
        imgMinimizar.Attributes.Item("onclick") = "javascript:var img;var a=document.getElementById('" & pnl.ClientID & "').style.display;if(a==''){a='none';img='b';}else{a='';img='a';}document.getElementById('" & pnl.ClientID & "').style.display=a;document.getElementById('" & imgMinimizar.ClientID & "').src='../../images/home/bt_minimizar'+img+'.png';return false;"

        Dim s As String
        s = a_str_urlNuevo
        If s.IndexOf("nc=") >= 0 Then
            ' Keeps everything after the first "nc=", so "...?nc=doc_documento_ot" gives
            ' "doc_documento_ot"; any trailing parameters would spoil the match below.
            s = s.Substring(s.IndexOf("nc=") + 3, s.Length - (s.IndexOf("nc=") + 3))
            If s = "doc_documento_solicitud" Or s = "doc_documento_ot" Or s = "doc_documento_cotizacion" Then
                lnkNuevo.Attributes.Item("onclick") = "popup_ventanaNuevo('" & s & "','','','','');return false;"
            End If
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call s_enlazar(Me.a_int_idRegistro)
        Call s_inicializarControles()
    End Sub

End Class
