Partial Public Class publica_login

    '''<summary>
    '''Head1 control.
    '''</summary>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''hddError control.
    '''</summary>
    Protected WithEvents hddError As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hddAnchoPantalla control.
    '''</summary>
    Protected WithEvents hddAnchoPantalla As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''imgLogin control.
    '''</summary>
    Protected WithEvents imgLogin As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''lbl_nuevosUsuarios control.
    '''</summary>
    Protected WithEvents lbl_nuevosUsuarios As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_accesoUsuarios control.
    '''</summary>
    Protected WithEvents lbl_accesoUsuarios As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblPortada control.
    '''</summary>
    Protected WithEvents lblPortada As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_Usuario control.
    '''</summary>
    Protected WithEvents lbl_Usuario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtUsuario control.
    '''</summary>
    Protected WithEvents txtUsuario As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvUsuario control.
    '''</summary>
    Protected WithEvents rfvUsuario As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_clave control.
    '''</summary>
    Protected WithEvents lbl_clave As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtContrasenia control.
    '''</summary>
    Protected WithEvents txtContrasenia As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator1 control.
    '''</summary>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_empresa control.
    '''</summary>
    Protected WithEvents lbl_empresa As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_unaEmpresa control.
    '''</summary>
    Protected WithEvents lbl_unaEmpresa As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drpEmpresa control.
    '''</summary>
    Protected WithEvents drpEmpresa As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lnkRecordarContrasena control.
    '''</summary>
    Protected WithEvents lnkRecordarContrasena As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnIngresar control.
    '''</summary>
    Protected WithEvents btnIngresar As Global.controles.BotonImagen

    '''<summary>
    '''lblMensajeLogin control.
    '''</summary>
    Protected WithEvents lblMensajeLogin As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''vls_login control.
    '''</summary>
    Protected WithEvents vls_login As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''pnl_login control.
    '''</summary>
    Protected WithEvents pnl_login As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_recordarcontrasena control.
    '''</summary>
    Protected WithEvents lbl_recordarcontrasena As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_usuario1 control.
    '''</summary>
    Protected WithEvents lbl_usuario1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtUsuario_Recordar control.
    '''</summary>
    Protected WithEvents txtUsuario_Recordar As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvUsuario1 control.
    '''</summary>
    Protected WithEvents rfvUsuario1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_email control.
    '''</summary>
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtEmail control.
    '''</summary>
    Protected WithEvents txtEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfvEmail control.
    '''</summary>
    Protected WithEvents rfvEmail As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''revEmail control.
    '''</summary>
    Protected WithEvents revEmail As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''lnk_volverIntentar control.
    '''</summary>
    Protected WithEvents lnk_volverIntentar As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''bti_recordar control.
    '''</summary>
    Protected WithEvents bti_recordar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensajeRecordar control.
    '''</summary>
    Protected WithEvents lbl_mensajeRecordar As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''vlsRecordar control.
    '''</summary>
    Protected WithEvents vlsRecordar As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''pnl_recordarContrasena control.
    '''</summary>
    Protected WithEvents pnl_recordarContrasena As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lblPie control.
    '''</summary>
    Protected WithEvents lblPie As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cookies control.
    '''</summary>
    Protected WithEvents cookies As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
