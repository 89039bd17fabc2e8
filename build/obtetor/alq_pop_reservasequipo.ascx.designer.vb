Option Strict On
Option Explicit On

Partial Public Class controles_alq_pop_reservasequipo

    '''<summary>
    '''Control lbl_alquilado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_alquilado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control grv_reservas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grv_reservas As Global.System.Web.UI.WebControls.GridView
End Class
