Imports System.Globalization

Namespace samm_controles

    ''' <summary>
    ''' Fecha (dd/MM/yyyy) y hora (HH:mm) en dos cajas de texto, con validación de formato, obligatoriedad y
    ''' grupo de validación. a_str_prefijo "ff" es sólo fecha; "fh" (por defecto) fecha y hora.
    ''' FechaSeleccionada es Date.MinValue (Nothing) cuando está vacía.
    ''' </summary>
    Public Class fechaAvanzada
        Inherits UserControl

        Protected WithEvents txt_fecha As TextBox
        Protected WithEvents txt_hora As TextBox
        Protected WithEvents rfv_fecha As RequiredFieldValidator
        Protected WithEvents rev_fecha As RegularExpressionValidator
        Protected WithEvents rev_hora As RegularExpressionValidator

        ''' <summary>
        ''' Parsing and formatting use the invariant culture, so the day always comes before the
        ''' month, whatever the server culture.
        ''' </summary>
        Private Const c_str_formato As String = "dd/MM/yyyy"

        Private Function f_obj_estado(ByVal p_str_clave As String, ByVal p_obj_defecto As Object) As Object
            ' Returns the view-state entry, or the default when the key was never set. The default
            ' is not stored, so it applies on every request until a setter writes the key.
            Return If(ViewState(p_str_clave), p_obj_defecto)
        End Function

        Public Property a_str_prefijo As String
            Get
                ' Any value other than "ff" means date and time, including the default "fh".
                Return CStr(f_obj_estado("prefijo", "fh"))
            End Get
            Set(ByVal value As String)
                ViewState("prefijo") = value
            End Set
        End Property

        Public Property FechaSeleccionada As Date
            Get
                Dim l_dat As Date
                ' An empty or malformed date returns Nothing, which is Date.MinValue, and callers
                ' read that as empty.
                If Not Date.TryParseExact(txt_fecha.Text.Trim, c_str_formato, CultureInfo.InvariantCulture, DateTimeStyles.None, l_dat) Then Return Nothing
                Dim l_ts As TimeSpan
                ' The time is optional. An empty or unparsable time leaves midnight, and with "ff"
                ' a filled time box is ignored. Example: a valid date plus "14:30" adds 14 hours
                ' 30 minutes.
                If a_str_prefijo <> "ff" AndAlso TimeSpan.TryParse(txt_hora.Text.Trim, l_ts) Then l_dat = l_dat.Add(l_ts)
                Return l_dat
            End Get
            Set(ByVal value As Date)
                ' Date.MinValue clears both boxes. Any other value fills the time box too, so a
                ' date at midnight shows "00:00".
                If value = Nothing Then
                    txt_fecha.Text = ""
                    txt_hora.Text = ""
                Else
                    txt_fecha.Text = value.ToString(c_str_formato, CultureInfo.InvariantCulture)
                    ' The time is written even with "ff". That box is hidden in OnPreRender, and
                    ' the getter ignores it.
                    txt_hora.Text = value.ToString("HH:mm", CultureInfo.InvariantCulture)
                End If
            End Set
        End Property

        ''' <summary>La fecha como texto ("" si está vacía), con la hora si el control la lleva.</summary>
        Public Property Texto As String
            Get
                If txt_fecha.Text.Trim = "" Then Return ""
                ' The time is appended after one space only when the control shows time and the
                ' box is not blank.
                Return txt_fecha.Text.Trim & If(a_str_prefijo <> "ff" AndAlso txt_hora.Text.Trim <> "", " " & txt_hora.Text.Trim, "")
            End Get
            Set(ByVal value As String)
                Dim l_dat As Date
                ' Unlike the getter's fixed format, this setter parses with the current culture
                ' and then reformats through FechaSeleccionada. Unparsable text clears the
                ' control.
                If Date.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, l_dat) Then
                    FechaSeleccionada = l_dat
                Else
                    FechaSeleccionada = Nothing
                End If
            End Set
        End Property

        Public Property CssClass As String
            Get
                Return txt_fecha.CssClass
            End Get
            Set(ByVal value As String)
                txt_fecha.CssClass = value
            End Set
        End Property

        Public Property CssClassHora As String
            Get
                Return txt_hora.CssClass
            End Get
            Set(ByVal value As String)
                txt_hora.CssClass = value
            End Set
        End Property

        Public Property TextoBocadillo As String
            Get
                Return txt_fecha.ToolTip
            End Get
            Set(ByVal value As String)
                txt_fecha.ToolTip = value
            End Set
        End Property

        Public Property a_bol_deshabilitar As Boolean
            Get
                Return CBool(f_obj_estado("deshabilitar", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("deshabilitar") = value
            End Set
        End Property

        Public Property a_bln_obligatorio As Boolean
            Get
                Return CBool(f_obj_estado("obligatorio", False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("obligatorio") = value
            End Set
        End Property

        Public Property a_str_grupoValidacion As String
            Get
                Return CStr(f_obj_estado("grupoValidacion", ""))
            End Get
            Set(ByVal value As String)
                ViewState("grupoValidacion") = value
            End Set
        End Property

        ''' <summary>Script del cliente al cambiar la hora.</summary>
        Public Property onTxtHoraChange As String
            Get
                Return CStr(f_obj_estado("onTxtHoraChange", ""))
            End Get
            Set(ByVal value As String)
                ViewState("onTxtHoraChange") = value
            End Set
        End Property

        Public ReadOnly Property ClientIDFecha As String
            Get
                Return txt_fecha.ClientID
            End Get
        End Property

        Public ReadOnly Property ClientIDHora As String
            Get
                Return txt_hora.ClientID
            End Get
        End Property

        ''' <summary>Deja las cajas listas para la fecha actual del control (formato y ayuda del cliente).</summary>
        Public Overridable Sub s_inicializarControles()
            ' The placeholder hints match c_str_formato and the HH:mm time format. The method is
            ' Overridable so variants can add attributes on top.
            txt_fecha.Attributes("placeholder") = "dd/mm/aaaa"
            txt_hora.Attributes("placeholder") = "hh:mm"
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' Visibility, enabling and validation are applied at PreRender, so property values set
            ' anywhere earlier in the request, including event handlers, take effect. The time
            ' validator is hidden along with its box.
            txt_hora.Visible = a_str_prefijo <> "ff"
            rev_hora.Visible = txt_hora.Visible
            txt_fecha.Enabled = Not a_bol_deshabilitar
            txt_hora.Enabled = Not a_bol_deshabilitar
            ' Only the required-field validator depends on a_bln_obligatorio. The format
            ' validators run whenever the boxes have text.
            rfv_fecha.Enabled = a_bln_obligatorio
            ' All three validators share one group, so they fire with the same button.
            For Each l_vld As BaseValidator In {rfv_fecha, rev_fecha, rev_hora}
                l_vld.ValidationGroup = a_str_grupoValidacion
            Next
            If onTxtHoraChange <> "" Then txt_hora.Attributes("onchange") = onTxtHoraChange
            ' The tooltip is JavaScript-string-encoded before it goes inside the single-quoted
            ' argument, so quotes in the text cannot break the handler.
            If TextoBocadillo <> "" Then txt_fecha.Attributes("onmouseover") = "s_mostrarBocadillo(event, '" & HttpUtility.JavaScriptStringEncode(TextoBocadillo) & "')"
        End Sub
    End Class

    ''' <summary>La fecha avanzada (fechaAvanzada.ascx).</summary>
    Public Class controles_general_fechaAvanzada
        Inherits fechaAvanzada
    End Class

    ''' <summary>La fecha del sitio móvil (fechaMobile.ascx): cajas de tipo fecha y hora del navegador.</summary>
    Public Class controles_general_fechaMobile
        Inherits fechaAvanzada

        ''' <summary>
        ''' The mobile variant keeps the base placeholders and adds a numeric input mode, which asks
        ''' phones for a numeric keypad.
        ''' </summary>
        Public Overrides Sub s_inicializarControles()
            MyBase.s_inicializarControles()
            txt_fecha.Attributes("inputmode") = "numeric"
            txt_hora.Attributes("inputmode") = "numeric"
        End Sub
    End Class

End Namespace
