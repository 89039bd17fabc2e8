Option Strict On
Option Explicit On


Partial Public Class controles_barraHerramientas

    '''<summary>
    '''Control tblBotones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tblBotones As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control doc_estado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents doc_estado As Global.obtetor.controles_doc_doc_estados
End Class
