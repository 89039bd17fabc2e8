Namespace samm_controles

    ''' <summary>
    ''' Base del control de sugeridos: recibe en str_valores lo que debe sugerir (tipo|usuario|ids …), dice si
    ''' hay sugeridos y si el popup se cierra tras ejecutarlos.
    ''' </summary>
    Public Class sugerido
        Inherits samm_web.Componente

        Public Property str_valores As String
            Get
                Return CStr(If(ViewState("str_valores"), ""))
            End Get
            Set(ByVal value As String)
                ViewState("str_valores") = value
            End Set
        End Property

        Public Property bln_haySugeridos As Boolean
            Get
                Return CBool(If(ViewState("bln_haySugeridos"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("bln_haySugeridos") = value
            End Set
        End Property

        Public Property bln_cerrarPOP As Boolean
            Get
                Return CBool(If(ViewState("bln_cerrarPOP"), False))
            End Get
            Set(ByVal value As Boolean)
                ViewState("bln_cerrarPOP") = value
            End Set
        End Property

        ''' <summary>Crea lo sugerido; cada control de sugeridos pone lo suyo.</summary>
        Public Overridable Sub s_ejecutarSugeridos()
        End Sub
    End Class

End Namespace
