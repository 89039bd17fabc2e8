Partial Public Class controles_ter_pop_unificarZona

    '''<summary>
    '''Control uni_unificar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents uni_unificar As Global.samm_controles.controles_general_unificar

    '''<summary>
    '''Propiedad Profile generada automáticamente.
    '''</summary>
    '''<remarks>
    '''Propiedad generada automáticamente.
    '''Para modificarlo, mueva la declaración de la propiedad del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''Propiedad ApplicationInstance generada automáticamente.
    '''</summary>
    '''<remarks>
    '''Propiedad generada automáticamente.
    '''Para modificarlo, mueva la declaración de la propiedad del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property
End Class
