Option Strict On
Option Explicit On


Partial Public Class controles_alq_pop_detalleNoSerializado

    '''<summary>
    '''Control grd_detalle.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_detalle As Global.System.Web.UI.WebControls.GridView
End Class
