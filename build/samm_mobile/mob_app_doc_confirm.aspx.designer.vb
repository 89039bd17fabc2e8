Partial Public Class mob_app_doc_confirm

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_subtipo control.
    '''</summary>
    Protected WithEvents lbl_subtipo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_subtipo control.
    '''</summary>
    Protected WithEvents drp_subtipo As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''btn_aceptar control.
    '''</summary>
    Protected WithEvents btn_aceptar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btn_cancelar control.
    '''</summary>
    Protected WithEvents btn_cancelar As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''lbl_mensaje_ control.
    '''</summary>
    Protected WithEvents lbl_mensaje_ As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Profile.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''Control ApplicationInstance.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
