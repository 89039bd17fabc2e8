Option Strict On
Option Explicit On

Partial Public Class controles_ort_ort_actividades
    
    '''<summary>
    '''rblFiltroActividades control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rblFiltroActividades As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''trv_temparios control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_temparios As Global.System.Web.UI.WebControls.TreeView
    
    '''<summary>
    '''trv_items control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_items As Global.System.Web.UI.WebControls.TreeView
    
    '''<summary>
    '''hdd_actividadDefectoID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_actividadDefectoID As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''lbl_actividadDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_actividadDefecto As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''bti_agregar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_agregar As Global.controles.BotonImagen
    
    '''<summary>
    '''busActividades control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents busActividades As Global.samm_controles.controles_general_busquedaAvanzadaMultiple
    
    '''<summary>
    '''Div1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Div1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
