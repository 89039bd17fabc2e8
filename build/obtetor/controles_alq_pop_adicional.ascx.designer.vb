Option Strict On
Option Explicit On


Partial Public Class controles_alq_pop_adicional

    '''<summary>
    '''Control lbl_item.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_item As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_item.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_item As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_detalle.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_detalle As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_detalle.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_detalle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_valor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_valor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_valor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_valor As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_descuento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_descuento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_descuento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_descuento As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_iva.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_iva As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_iva.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_iva As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_cantidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cantidad As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_cantidad.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_cantidad As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control btn_editar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para la modificación, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_editar As Global.controles.BotonImagen
End Class
