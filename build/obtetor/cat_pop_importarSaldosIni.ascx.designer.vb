Option Strict On
Option Explicit On


Partial Public Class controles_cat_pop_importarSaldosIni
    
    '''<summary>
    '''ful_archivo control.
    '''</summary>
    Protected WithEvents ful_archivo As Global.System.Web.UI.WebControls.FileUpload
    
    '''<summary>
    '''lbl_hoja control.
    '''</summary>
    Protected WithEvents lbl_hoja As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txt_hoja control.
    '''</summary>
    Protected WithEvents txt_hoja As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''rfv_hoja_1 control.
    '''</summary>
    Protected WithEvents rfv_hoja_1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''rfv_hoja_2 control.
    '''</summary>
    Protected WithEvents rfv_hoja_2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''imbAceptar control.
    '''</summary>
    Protected WithEvents imbAceptar As Global.controles.BotonImagen
    
    '''<summary>
    '''lbl_catalogo_codigo control.
    '''</summary>
    Protected WithEvents lbl_catalogo_codigo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_catalogo_codigo control.
    '''</summary>
    Protected WithEvents drp_catalogo_codigo As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''rfv_catalogo_codigo control.
    '''</summary>
    Protected WithEvents rfv_catalogo_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''lbl_costo control.
    '''</summary>
    Protected WithEvents lbl_costo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_costo control.
    '''</summary>
    Protected WithEvents drp_costo As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lbl_existencia control.
    '''</summary>
    Protected WithEvents lbl_existencia As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_existencia control.
    '''</summary>
    Protected WithEvents drp_existencia As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''rfv_existencia control.
    '''</summary>
    Protected WithEvents rfv_existencia As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''lbl_existenciaMin control.
    '''</summary>
    Protected WithEvents lbl_existenciaMin As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_existenciaMin control.
    '''</summary>
    Protected WithEvents drp_existenciaMin As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lbl_existenciaMax control.
    '''</summary>
    Protected WithEvents lbl_existenciaMax As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_existenciaMax control.
    '''</summary>
    Protected WithEvents drp_existenciaMax As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lbl_localizacion control.
    '''</summary>
    Protected WithEvents lbl_localizacion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_localizacion control.
    '''</summary>
    Protected WithEvents drp_localizacion As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lbl_bodega control.
    '''</summary>
    Protected WithEvents lbl_bodega As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''drp_bodega control.
    '''</summary>
    Protected WithEvents drp_bodega As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''bti_actualizar control.
    '''</summary>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen
    
    '''<summary>
    '''txtLog control.
    '''</summary>
    Protected WithEvents txtLog As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''hprLog control.
    '''</summary>
    Protected WithEvents hprLog As Global.System.Web.UI.WebControls.HyperLink
End Class
