Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_rep_reportView

    '''<summary>
    '''Control lnk_textoIndicador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_textoIndicador As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control btn_exportarPDF.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_exportarPDF As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control btn_exportarExcel.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_exportarExcel As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control btn_exportarEnBlanco.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_exportarEnBlanco As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control btn_exportarZIP.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_exportarZIP As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control rpvGrafica.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rpvGrafica As Global.Microsoft.Reporting.WebForms.ReportViewer

    '''<summary>
    '''Control grdGrafica.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grdGrafica As Global.samm_controles.controles_grilla
End Class
End Namespace
