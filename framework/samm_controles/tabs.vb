Namespace samm_controles

    ''' <summary>
    ''' Pestañas: enlaces (LinkButton de comando "Tab") que se crean en cada petición; al pulsar uno queda
    ''' como pestaña activa su argumento y se avisa con Tab (el argumento va en el CommandEventArgs).
    ''' </summary>
    Public Class tabs
        Inherits UserControl

        Protected WithEvents plh_tabs As PlaceHolder

        Public Event Tab(ByVal sender As Object, ByVal e As CommandEventArgs)

        Public Property a_str_tabActivo As String
            Get
                Return CStr(If(ViewState("tabActivo"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("tabActivo") = value
            End Set
        End Property

        ''' <summary>Agrega el enlace de una pestaña (la página lo crea en cada petición, en Init o Load).</summary>
        Public Sub s_crearControlTab(ByVal p_lnk As LinkButton)
            If p_lnk.CommandName = "" Then p_lnk.CommandName = "Tab"
            Dim l_pnl As New HtmlControls.HtmlGenericControl("span")
            l_pnl.Attributes("class") = "tab"
            l_pnl.Controls.Add(p_lnk)
            plh_tabs.Controls.Add(l_pnl)
        End Sub

        Protected ReadOnly Property a_lnkV As IEnumerable(Of LinkButton)
            Get
                Return plh_tabs.Controls.Cast(Of Control).SelectMany(Function(c) c.Controls.OfType(Of LinkButton))
            End Get
        End Property

        Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal args As EventArgs) As Boolean
            Dim l_cea As CommandEventArgs = TryCast(args, CommandEventArgs)
            If l_cea Is Nothing OrElse l_cea.CommandName <> "Tab" Then Return False
            a_str_tabActivo = CStr(l_cea.CommandArgument)
            RaiseEvent Tab(Me, l_cea)
            Return True
        End Function

        ''' <summary>La pestaña activa lleva la clase lnk_tab_activo.</summary>
        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            For Each l_lnk As LinkButton In a_lnkV
                Dim l_str_clase As String = If(l_lnk.Enabled, "lnk_tab", "lnk_tab_inhabilitado")
                If l_lnk.CommandArgument = a_str_tabActivo Then l_str_clase = "lnk_tab_activo"
                l_lnk.CssClass = l_str_clase
            Next
        End Sub
    End Class

    ''' <summary>Las pestañas que arma la página (tabsPersonalizados.ascx).</summary>
    Public Class controles_general_tabsPersonalizados
        Inherits tabs
    End Class

    ''' <summary>
    ''' Pestañas de una pantalla de módulo: las pantallas hijas (gui_funcionalidad) de la página actual que
    ''' el perfil tiene. Sin registro elegido sólo la primera está habilitada.
    ''' </summary>
    Public Class controles_generales_tabs
        Inherits tabs

        ''' <summary>Nombre de la página (sin .aspx), que es el nombreControl de su fila en gui_funcionalidad.</summary>
        Private ReadOnly Property a_str_pagina As String
            Get
                Return IO.Path.GetFileNameWithoutExtension(Request.Path)
            End Get
        End Property

        Public Sub s_enlazar()
            plh_tabs.Controls.Clear()
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id from gui_funcionalidad where nombreControl = @p0 and id_tipoFuncionalidad = @p1 and active = 1", a_str_pagina, CInt(samm_logica.enu_tipoFuncionalidad.Ventana))
            If l_dtt.Rows.Count = 0 Then Return
            Dim l_dtt_tabs As DataTable = New samm_logica.Seguridad().f_dtt_permisosTAB(samm_web.web.f_str_rolActual(), CInt(l_dtt.Rows(0)("id")))
            For Each l_row As DataRow In l_dtt_tabs.Rows
                Dim l_str As String = CStr(l_row("nombreControl"))
                Dim l_lnk As New LinkButton With {.ID = "lnk_" & l_str, .Text = Convert.ToString(l_row("funcionalidad")), .CommandName = "Tab", .CommandArgument = l_str, .CausesValidation = False}
                s_crearControlTab(l_lnk)
            Next
            If a_str_tabActivo = "" AndAlso l_dtt_tabs.Rows.Count > 0 Then a_str_tabActivo = CStr(l_dtt_tabs.Rows(0)("nombreControl"))
        End Sub

        ''' <summary>Habilita todas las pestañas (hay un registro elegido: p_int_id).</summary>
        Public Sub s_habilitarLinks(ByVal p_int_id As Integer)
            ViewState("habilitados") = p_int_id > 0
            ViewState("idRegistro") = p_int_id
        End Sub

        ''' <summary>Deja habilitada sólo la primera pestaña (el formulario) y la activa.</summary>
        Public Sub s_inhabilitarLinks()
            ViewState("habilitados") = False
            Dim l_lnk As LinkButton = a_lnkV.FirstOrDefault
            If l_lnk IsNot Nothing Then a_str_tabActivo = l_lnk.CommandArgument
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            Dim l_bln As Boolean = CBool(If(ViewState("habilitados"), False))
            Dim l_int As Integer = 0
            For Each l_lnk As LinkButton In a_lnkV
                l_lnk.Enabled = l_int = 0 OrElse l_bln
                l_int += 1
            Next
            MyBase.OnPreRender(e)
        End Sub
    End Class

End Namespace
