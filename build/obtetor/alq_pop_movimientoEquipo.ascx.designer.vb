Option Strict On
Option Explicit On


Partial Public Class controles_alq_pop_movimientoEquipo

    '''<summary>
    '''Control grv_movimientos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grv_movimientos As Global.System.Web.UI.WebControls.GridView
End Class
