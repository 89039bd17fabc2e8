Option Strict On
Option Explicit On


Partial Public Class controles_equ_pop_registrarParametros

    '''<summary>
    '''Control ort_variables1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ort_variables1 As Global.obtetor.controles_ort_ort_variables
End Class
