Option Strict On
Option Explicit On


Partial Public Class controles_cat_pop_valoresDefectoAtributos

    '''<summary>
    '''grd_valores control.
    '''</summary>
    Protected WithEvents grd_valores As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
End Class
