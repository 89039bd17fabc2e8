Option Strict On
Option Explicit On

Partial Public Class controles_alq_inc_afiliarRepuestos

    '''<summary>
    '''lbl_afilacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_afilacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_opcionafiliacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_opcionafiliacion As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lbl_numEquipos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_numEquipos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''chk_repuestosEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_repuestosEquipo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbl_repuesto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_repuesto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_repuesto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_repuesto As Global.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_bodega control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_bodega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_bodega control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_bodega As Global.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_repuestosAfiliados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_repuestosAfiliados As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''grv_repuestos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_repuestos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''div_repuestos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_repuestos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''lbl_repuestosSinAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_repuestosSinAlquiler As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaEntrega control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaEntrega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_entrega control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_entrega As Global.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''grv_repuestonSinalquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grv_repuestonSinalquiler As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''div_repuestosSinAlquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_repuestosSinAlquiler As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''bti_guardar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_guardar As Global.controles.BotonImagen
End Class
