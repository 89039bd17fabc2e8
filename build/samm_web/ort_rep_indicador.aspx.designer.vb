Partial Public Class forms_ort_rep_indicador

    '''<summary>
    '''lbl_reportePublico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_reportePublico As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''link_reportePublico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents link_reportePublico As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''ort_firmarReporte1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ort_firmarReporte1 As Global.obtetor.controles_ort_ort_firmarReporte

    '''<summary>
    '''Firma1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Firma1 As Global.obtetor.controles_general_Firma

    '''<summary>
    '''popup1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents popup1 As Global.samm_controles.controles_general_popup
End Class
