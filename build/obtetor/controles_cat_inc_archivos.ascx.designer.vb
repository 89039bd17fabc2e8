Option Strict On
Option Explicit On

Partial Public Class controles_cat_inc_archivos

    '''<summary>
    '''arc_modelos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents arc_modelos As Global.samm_controles.controles_general_archivos
End Class
