Imports System
Imports System.Data
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_web
''' <summary>
''' Lets the user type text, search one table for matching records and pick one from a drop-down
''' list. The table name and an optional extra filter are kept in view state, so they survive
''' postbacks. The search button calls s_enlazar, which builds a LIKE condition on a column named
''' after the table, loads id and text pairs, and binds them only when the row count is within the
''' configured limit. a_str_seleccion reads or sets the chosen id.
''' </summary>
Public Class mob_ctrl_busqueda_mobile
    Inherits obtetor.Componente

    Public Property a_str_tabla() As String
        Get
            Return ViewState("a_str_tabla")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_tabla") = value
        End Set
    End Property

    Public Property a_str_filtro() As String
        Get
            Return ViewState("a_str_filtro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_filtro") = value
        End Set
    End Property


    Public Property a_str_seleccion() As String
        Get
            Return drp.SelectedValue
        End Get
        Set(ByVal value As String)
            ' Setting SelectedValue to a value that is not in the list throws in ASP.NET, so
            ' unknown ids are ignored and the current selection stays.
            If drp.Items.FindByValue(value) IsNot Nothing Then
                drp.SelectedValue = value
            End If
        End Set
    End Property

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Dim dt As DataTable
        Dim str_condicional As String = ""

        If Me.a_str_filtro <> "" Then
            str_condicional = Me.a_str_filtro
        End If

        If str_condicional <> "" Then
            ' The searched column is the table name without its first four characters, so
            ' "abc_cliente" gives [cliente]. Doubling quotes keeps typed apostrophes inside the
            ' SQL string literal.
            str_condicional = str_condicional & " and [" & Me.a_str_tabla.Substring(4) & "] like '%" & txt.Text.Replace("'", "''") & "%'"
        Else
            str_condicional = "[" & Me.a_str_tabla.Substring(4) & "] like '%" & txt.Text.Replace("'", "''") & "%'"
        End If

        ' The column alias swaps dots for underscores, so "abc_a.b" is read as [a.b] and returned
        ' as [a_b], which must match DataTextField below.
        dt = Aplicacion.f_dtt_datosXtabla(Me.a_str_tabla, str_condicional, "id,[" & Me.a_str_tabla.Substring(4) & "] as [" & Me.a_str_tabla.Substring(4).Replace(".", "_") & "]", web.f_str_empresaActual(Me.a_str_tabla))

        ' If there are too many matches, only the empty placeholder is offered, so the user has to
        ' narrow the search text.
        If dt.Rows.Count() > web.f_int_maximosRegistrosEnBusquedaAvanzada() Then
            drp.Items.Clear()
            drp.Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
        Else
            With drp
                .DataSource = dt
                .DataValueField = "id"
                .DataTextField = Me.a_str_tabla.Substring(4).Replace(".", "_")
                .DataBind()

                ' The placeholder is added only when the bound items lack it, and it is selected,
                ' so no record is picked by default.
                If Me.drp.Items.FindByText(Resources.res_controles.seleccione) Is Nothing Then
                    .Items.Add(New ListItem(Resources.res_controles.seleccione, ""))
                    .SelectedValue = ""
                End If
            End With
        End If

    End Sub

    Protected Sub bti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bti.Click
        s_enlazar(0)
    End Sub

End Class
