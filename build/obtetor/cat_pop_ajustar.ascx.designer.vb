Option Strict On
Option Explicit On


Partial Public Class controles_cat_pop_ajustar

    '''<summary>
    '''rbl_tempario control.
    '''</summary>
    Protected WithEvents rbl_tempario As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''lbl_porcTropicalizado control.
    '''</summary>
    Protected WithEvents lbl_porcTropicalizado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_porcTropicalizacion control.
    '''</summary>
    Protected WithEvents txt_porcTropicalizacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_porc control.
    '''</summary>
    Protected WithEvents lbl_porc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rfv_pocTropicalizacion control.
    '''</summary>
    Protected WithEvents rfv_pocTropicalizacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''rgv_porcTropicalizacion control.
    '''</summary>
    Protected WithEvents rgv_porcTropicalizacion As Global.System.Web.UI.WebControls.RangeValidator

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''tbl_porc control.
    '''</summary>
    Protected WithEvents tbl_porc As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_fecha control.
    '''</summary>
    Protected WithEvents lbl_fecha As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fecha1 control.
    '''</summary>
    Protected WithEvents fec_fecha1 As Global.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''fec_fecha2 control.
    '''</summary>
    Protected WithEvents fec_fecha2 As Global.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_aceptarH control.
    '''</summary>
    Protected WithEvents bti_aceptarH As Global.controles.BotonImagen

    '''<summary>
    '''tbl_historico control.
    '''</summary>
    Protected WithEvents tbl_historico As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
