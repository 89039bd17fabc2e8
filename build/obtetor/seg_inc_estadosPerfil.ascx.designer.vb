Partial Public Class controles_seg_inc_estadosPerfil

    '''<summary>
    '''Control bti_perfiles.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_perfiles As Global.controles.BotonImagen

    '''<summary>
    '''Control gri_tipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents gri_tipoDocumento As Global.samm_controles.controles_grilla
End Class
