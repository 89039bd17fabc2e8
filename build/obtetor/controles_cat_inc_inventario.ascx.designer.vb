Option Strict On
Option Explicit On


Partial Public Class controles_cat_inc_inventario

    '''<summary>
    '''Control inv.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inv As Global.samm_controles.controles_cat_inventario

    '''<summary>
    '''Obtiene un objeto DefaultProfile escrito mediante un tipo fuertemente tipado generado por la clase is.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
    Get
        Return CType(Me.Context.Profile,System.Web.Profile.DefaultProfile)
    End Get
    End Property

    '''<summary>
    '''Obtiene la instancia de System.Web.HttpApplication de esta instancia de System.Web.UI.Page.
    '''</summary>
    '''<remarks>
    '''Use la propiedad Application.variable para guardar y recuperar los objetos relacionados con la aplicación. 
    '''Este objeto se comparte entre varios usuarios.
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
    Get
        Return Me.Context.ApplicationInstance
    End Get
    End Property
End Class
