Imports System.Web.Profile
Imports System.Web.UI

Partial Class mas_Publica
    Inherits System.Web.UI.MasterPage

    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            ' Throws InvalidCastException when the profile in Context is not a DefaultProfile, so
            ' a custom profile type would break every access.
            Return CType(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property


    ''' <summary>
    ''' Pagina de evento init
    ''' </summary>
    ''' <param name="sender">Objeto que provoca la carga</param>
    ''' <param name="e">argumentos</param>
    ''' <remarks>titulo de la pagina</remarks>
    ''' <history>        
    ''' 07/02/2014   Creado 
    ''' 09/09/2014   Modificado (SAMM-694: Cambiar el Titulo de la pagina) 
    ''' </history>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Set during Init on every request, postbacks included, so a title set later in the page
        ' lifecycle replaces this one.
        Head1.Title = f_str_textoDesdeArchivoRecurso("res_etiquetas", "tituloPagina")
    End Sub

End Class
