' Hands the received parameter to uni_unificar as its origin id. It enables the option to delete
' the origin and then binds uni_unificar. The base class also receives the parameter first.
Partial Class controles_ter_pop_unificarFamilia : Inherits Componente
#Region "Propiedades"

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "Sub y Funciones Públicas"
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Call MyBase.s_establecerParametro(p_str)
        Me.uni_unificar.a_int_idOrigen = p_str

        Me.uni_unificar.a_bol_OpcionEliminarOrigen = True
        Me.uni_unificar.s_enlazar()
    End Sub
#End Region

End Class
