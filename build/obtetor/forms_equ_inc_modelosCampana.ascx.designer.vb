Option Strict On
Option Explicit On


Partial Public Class forms_equ_inc_modelosCampana

    '''<summary>
    '''Control inc_modelosTempario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents inc_modelosTempario As Global.obtetor.controles_cat_inc_modelosTempario
End Class
