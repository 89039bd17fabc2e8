Partial Public Class controles_ort_ort_actividadesProgramadas
    
    '''<summary>
    '''Control lbl_nueActividad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_nueActividad As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bti_actualizar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''Control trv_items.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents trv_items As Global.System.Web.UI.WebControls.TreeView
    
    '''<summary>
    '''Control hdd_actividadDefectoID.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_actividadDefectoID As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Control lbl_actividadDefecto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_actividadDefecto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control Div1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la declaración del campo al mover el campo de la declaración del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Div1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
