Option Strict On
Option Explicit On

Partial Public Class mob_app_menu
    
    '''<summary>
    '''lbl_menuPrincip control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_menuPrincip As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lnk_menuComercial control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_menuComercial As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''hprMenu1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hprMenu1 As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_solNueva control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_solNueva As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_misOT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_misOT As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_reportarSinOt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_reportarSinOt As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_programacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_programacion As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_req control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_req As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''lnk_salir control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_salir As Global.System.Web.UI.WebControls.HyperLink
    
    '''<summary>
    '''Profile property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Shadows ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(MyBase.Profile,Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property
    
    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    '''<remarks>
    '''Auto-generated property.
    '''</remarks>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(MyBase.ApplicationInstance,Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
