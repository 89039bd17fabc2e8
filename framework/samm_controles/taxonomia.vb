Imports capadatos

Namespace samm_controles

    ''' <summary>
    ''' Taxonomía (clasificación en árbol de gen_taxonomia: id, taxonomia, id_padre) en hasta cuatro niveles
    ''' de listas en cascada. a_str_idRegistroSeleccionadoTaxonomia es la ruta elegida (ids separados por
    ''' comas); con a_int_idObjeto se carga la ruta guardada del objeto (gen_taxonomiaObjeto).
    ''' </summary>
    Public Class taxonomia
        Inherits UserControl

        Protected WithEvents drp_nivel1 As DropDownList
        Protected WithEvents drp_nivel2 As DropDownList
        Protected WithEvents drp_nivel3 As DropDownList
        Protected WithEvents drp_nivel4 As DropDownList
        Protected WithEvents rfv_taxonomia As RequiredFieldValidator

        Private ReadOnly Property a_drpV As DropDownList()
            Get
                Return {drp_nivel1, drp_nivel2, drp_nivel3, drp_nivel4}
            End Get
        End Property

        Public Property a_int_idEquipo As Integer
            Get
                Return CInt(If(ViewState("idEquipo"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idEquipo") = value
            End Set
        End Property

        Public Property a_int_idObjeto As Integer
            Get
                Return CInt(If(ViewState("idObjeto"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idObjeto") = value
            End Set
        End Property

        Public Property a_bln_obligatorio As Boolean
            Get
                Return CBool(If(ViewState("obligatorio"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("obligatorio") = value
            End Set
        End Property

        Public Property a_str_grupoValidacion As String
            Get
                Return CStr(If(ViewState("grupoValidacion"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("grupoValidacion") = value
            End Set
        End Property

        Public Property CssClass As String
            Get
                Return drp_nivel1.CssClass
            End Get
            Set(ByVal value As String)
                For Each l_drp As DropDownList In a_drpV
                    l_drp.CssClass = value
                Next
            End Set
        End Property

        Public Property textoBocadillo As String
            Get
                Return drp_nivel1.ToolTip
            End Get
            Set(ByVal value As String)
                drp_nivel1.ToolTip = value
            End Set
        End Property

        ''' <summary>Ids de la ruta elegida, del primer nivel al último, separados por comas.</summary>
        Public Property a_str_idRegistroSeleccionadoTaxonomia As String
            Get
                Return String.Join(",", a_drpV.Where(Function(d) d.Visible AndAlso d.SelectedValue <> "").Select(Function(d) d.SelectedValue))
            End Get
            Set(ByVal value As String)
                s_mostrarRuta(If(value, "").Split(","c).Where(Function(v) v <> "").ToArray)
            End Set
        End Property

        Private Sub s_llenar(ByVal p_int_nivel As Integer, ByVal p_str_padre As String)
            Dim l_drp As DropDownList = a_drpV(p_int_nivel)
            l_drp.Items.Clear()
            Dim l_dtt As DataTable
            Try
                If p_str_padre = "" Then
                    l_dtt = Idae.f_dtt_consultar("select id, taxonomia from view_gen_taxonomia where active = 1 and id_padre is null order by taxonomia")
                Else
                    l_dtt = Idae.f_dtt_consultar("select id, taxonomia from view_gen_taxonomia where active = 1 and id_padre = @p0 order by taxonomia", CInt(p_str_padre))
                End If
            Catch ex As Exception
                l_dtt = New DataTable
            End Try
            l_drp.Visible = l_dtt.Rows.Count > 0
            If Not l_drp.Visible Then Return
            l_drp.Items.Add(New ListItem("", ""))
            For Each l_row As DataRow In l_dtt.Rows
                l_drp.Items.Add(New ListItem(Convert.ToString(l_row("taxonomia")), Convert.ToString(l_row("id"))))
            Next
        End Sub

        Private Sub s_ocultarDesde(ByVal p_int_nivel As Integer)
            For l_int_i As Integer = p_int_nivel To 3
                a_drpV(l_int_i).Items.Clear()
                a_drpV(l_int_i).Visible = False
            Next
        End Sub

        Private Sub s_mostrarRuta(ByVal p_strV_ids As String())
            s_llenar(0, "")
            s_ocultarDesde(1)
            For l_int_i As Integer = 0 To Math.Min(p_strV_ids.Length, 4) - 1
                Dim l_itm As ListItem = a_drpV(l_int_i).Items.FindByValue(p_strV_ids(l_int_i))
                If l_itm Is Nothing Then Exit For
                a_drpV(l_int_i).ClearSelection()
                l_itm.Selected = True
                If l_int_i < 3 Then s_llenar(l_int_i + 1, p_strV_ids(l_int_i))
            Next
        End Sub

        ''' <summary>Carga el primer nivel y, si hay objeto, la ruta que tiene guardada.</summary>
        Public Sub s_enlazar()
            Dim l_str_ruta As String = ""
            If a_int_idObjeto > 0 Then
                Try
                    Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id_taxonomia from view_gen_taxonomiaObjeto where active = 1 and id_objeto = @p0 order by id", a_int_idObjeto)
                    l_str_ruta = String.Join(",", l_dtt.Rows.Cast(Of DataRow).Select(Function(r) Convert.ToString(r(0))))
                Catch ex As Exception
                    l_str_ruta = ""
                End Try
            End If
            a_str_idRegistroSeleccionadoTaxonomia = l_str_ruta
        End Sub

        Public Sub s_limpiar()
            a_str_idRegistroSeleccionadoTaxonomia = ""
        End Sub

        Private Sub s_nivel(ByVal sender As Object, ByVal e As EventArgs) Handles drp_nivel1.SelectedIndexChanged, drp_nivel2.SelectedIndexChanged, drp_nivel3.SelectedIndexChanged
            Dim l_int As Integer = Array.IndexOf(a_drpV, sender)
            s_ocultarDesde(l_int + 1)
            Dim l_str As String = CType(sender, DropDownList).SelectedValue
            If l_str <> "" Then s_llenar(l_int + 1, l_str)
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            For l_int_i As Integer = 0 To 2
                a_drpV(l_int_i).AutoPostBack = True
            Next
            rfv_taxonomia.Enabled = a_bln_obligatorio AndAlso drp_nivel1.Visible
            rfv_taxonomia.ValidationGroup = a_str_grupoValidacion
        End Sub
    End Class

    ''' <summary>La taxonomía (taxonomia.ascx).</summary>
    Public Class controles_general_taxonomia
        Inherits taxonomia
    End Class

End Namespace
