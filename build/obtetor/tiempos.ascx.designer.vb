Option Strict On
Option Explicit On

'''<summary>
'''Clase controles_ort_inc_tiempos.
'''</summary>
Partial Public Class controles_ort_inc_tiempos

    '''<summary>
    '''Control pop_tiempos.
    '''</summary>
    Protected WithEvents pop_tiempos As Global.samm_controles.controles_general_popup

    '''<summary>
    '''Control lbl_agregarActividad.
    '''</summary>
    Protected WithEvents lbl_agregarActividad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Ort_actividades2.
    '''</summary>
    Protected WithEvents Ort_actividades2 As Global.obtetor.controles_ort_ort_actividades

    '''<summary>
    '''Control chb_agregarTiempo.
    '''</summary>
    Protected WithEvents chb_agregarTiempo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control txt_masTiempo.
    '''</summary>
    Protected WithEvents txt_masTiempo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_masTiempo.
    '''</summary>
    Protected WithEvents rfv_masTiempo As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control bti_agregarActividad.
    '''</summary>
    Protected WithEvents bti_agregarActividad As Global.controles.BotonImagen

    '''<summary>
    '''Control grvTiempos.
    '''</summary>
    Protected WithEvents grvTiempos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control imbGuardarTiempos.
    '''</summary>
    Protected WithEvents imbGuardarTiempos As Global.controles.BotonImagen

    '''<summary>
    '''Control lblMensajeTiempos.
    '''</summary>
    Protected WithEvents lblMensajeTiempos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control tblTiempos.
    '''</summary>
    Protected WithEvents tblTiempos As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
