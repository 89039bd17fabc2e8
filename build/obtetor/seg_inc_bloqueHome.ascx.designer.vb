Partial Public Class controles_seguridad_inc_bloqueHome

    '''<summary>
    '''Control cbl_bloquesHome.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents cbl_bloquesHome As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''Control btn_acepta.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_acepta As Global.controles.BotonImagen
End Class
