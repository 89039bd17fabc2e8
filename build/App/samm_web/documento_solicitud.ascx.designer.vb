Namespace samm_web
Partial Public Class controles_formsImp_doc_documento_solicitud

    '''<summary>
    '''fecDesde control.
    '''</summary>
    Protected WithEvents fecDesde As Global.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''CheckBox1 control.
    '''</summary>
    Protected WithEvents CheckBox1 As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''imbGuardar control.
    '''</summary>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''rpvReporte control.
    '''</summary>
    Protected WithEvents rpvReporte As Global.Microsoft.Reporting.WebForms.ReportViewer
End Class
End Namespace
