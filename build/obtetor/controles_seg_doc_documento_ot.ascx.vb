' Declares the server controls of a formularioASCX-derived user control as protected fields, and
' holds no logic beyond an empty constructor.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports AjaxControlToolkit

Imports samm_web
Imports samm_logica
Imports capaDatos
Imports samm_controles
Imports samm_Constantes


Partial Public Class controles_seg_doc_documento_ot
    Inherits formularioASCX

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this partial class bind to these controls'
    ''' events.
    ''' </summary>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.controles_general_bocadillo

#Region "Variables locales"

#End Region

    ''' <summary>
    ''' Only runs the implicit parameterless base constructor.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "Propiedades"

#End Region

End Class
