Namespace obtetor

    ''' <summary>Base de los enlaces a documentos de un equipo: el equipo y el documento que se excluye.</summary>
    Public Class lnk_Documento
        Inherits UserControl

        Public Property a_ind_idEquipo As Integer
            Get
                Return CInt(If(ViewState("idEquipo"), -1))
            End Get
            Set(ByVal value As Integer)
                ViewState("idEquipo") = value
            End Set
        End Property

        Public Property a_ind_idDocumento As Integer
            Get
                Return CInt(If(ViewState("idDocumento"), 0))
            End Get
            Set(ByVal value As Integer)
                ViewState("idDocumento") = value
            End Set
        End Property
    End Class

End Namespace
