Option Strict On
Option Explicit On

Namespace samm_controles
Partial Public Class controles_rep_arbol

    '''<summary>
    '''trv_reportes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trv_reportes As Global.System.Web.UI.WebControls.TreeView

    '''<summary>
    '''btn_exportar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_exportar As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''div_arbol control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_arbol As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
End Namespace
