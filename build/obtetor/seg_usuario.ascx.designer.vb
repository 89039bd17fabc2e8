Option Strict Off
Option Explicit On


Partial Public Class controles_seg_seg_usuario
    
    '''<summary>
    '''Control ToggleButtonExtender1.
    '''</summary>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    
    '''<summary>
    '''Control lbl_estadoFormulario.
    '''</summary>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control chb_ayudaCampo.
    '''</summary>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''Control lbl_usuario.
    '''</summary>
    Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_usuario.
    '''</summary>
    Protected WithEvents txt_usuario As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_usuario.
    '''</summary>
    Protected WithEvents rfv_usuario As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_id_perfil.
    '''</summary>
    Protected WithEvents lbl_id_perfil As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_perfil.
    '''</summary>
    Protected WithEvents bus_perfil As Global.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_id_cargo.
    '''</summary>
    Protected WithEvents lbl_id_cargo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_cargo.
    '''</summary>
    Protected WithEvents bus_cargo As Global.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_id_grupo.
    '''</summary>
    Protected WithEvents lbl_id_grupo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_grupo.
    '''</summary>
    Protected WithEvents bus_grupo As Global.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_id_zona.
    '''</summary>
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control bus_zona.
    '''</summary>
    Protected WithEvents bus_zona As Global.samm_controles.controles_busquedaAvanzada
    
    '''<summary>
    '''Control lbl_nombre.
    '''</summary>
    Protected WithEvents lbl_nombre As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_nombre.
    '''</summary>
    Protected WithEvents txt_nombre As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_profesion.
    '''</summary>
    Protected WithEvents lbl_profesion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_profesion.
    '''</summary>
    Protected WithEvents txt_profesion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_email.
    '''</summary>
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_email.
    '''</summary>
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control rfv_email.
    '''</summary>
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_direccion.
    '''</summary>
    Protected WithEvents lbl_direccion As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_direccion.
    '''</summary>
    Protected WithEvents txt_direccion As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_telefono.
    '''</summary>
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_telefono.
    '''</summary>
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control lbl_costoHora.
    '''</summary>
    Protected WithEvents lbl_costoHora As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_costoHora_busDesde.
    '''</summary>
    Protected WithEvents lbl_costoHora_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_costoHora_busA.
    '''</summary>
    Protected WithEvents lbl_costoHora_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_costoHora.
    '''</summary>
    Protected WithEvents txt_costoHora As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control txt_costoHora_bus.
    '''</summary>
    Protected WithEvents txt_costoHora_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control ftb_costoHora.
    '''</summary>
    Protected WithEvents ftb_costoHora As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control ftb_costoHora_bus.
    '''</summary>
    Protected WithEvents ftb_costoHora_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control lbl_porcentajeComision.
    '''</summary>
    Protected WithEvents lbl_porcentajeComision As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_porcentajeComision_busDesde.
    '''</summary>
    Protected WithEvents lbl_porcentajeComision_busDesde As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control lbl_porcentajeComision_busA.
    '''</summary>
    Protected WithEvents lbl_porcentajeComision_busA As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control txt_porcentajeComision.
    '''</summary>
    Protected WithEvents txt_porcentajeComision As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control txt_porcentajeComision_bus.
    '''</summary>
    Protected WithEvents txt_porcentajeComision_bus As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''Control ftb_porcentajeComision.
    '''</summary>
    Protected WithEvents ftb_porcentajeComision As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control ftb_porcentajeComision_bus.
    '''</summary>
    Protected WithEvents ftb_porcentajeComision_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    
    '''<summary>
    '''Control lbl_accesoActivo.
    '''</summary>
    Protected WithEvents lbl_accesoActivo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_accesoActivo.
    '''</summary>
    Protected WithEvents rbl_accesoActivo As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_cambiarClave.
    '''</summary>
    Protected WithEvents lbl_cambiarClave As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_cambiarClave.
    '''</summary>
    Protected WithEvents rbl_cambiarClave As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control lbl_aplicaRecargo.
    '''</summary>
    Protected WithEvents lbl_aplicaRecargo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_aplicaRecargo.
    '''</summary>
    Protected WithEvents rbl_aplicaRecargo As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control rfv_aplicaRecargo.
    '''</summary>
    Protected WithEvents rfv_aplicaRecargo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_sexo.
    '''</summary>
    Protected WithEvents lbl_sexo As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_sexo.
    '''</summary>
    Protected WithEvents rbl_sexo As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control rfv_sexo.
    '''</summary>
    Protected WithEvents rfv_sexo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    
    '''<summary>
    '''Control lbl_habilitado.
    '''</summary>
    Protected WithEvents lbl_habilitado As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control rbl_habilitado.
    '''</summary>
    Protected WithEvents rbl_habilitado As Global.System.Web.UI.WebControls.RadioButtonList
    
    '''<summary>
    '''Control vlsFormulario.
    '''</summary>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    
    '''<summary>
    '''Control lbl_mansajeError.
    '''</summary>
    Protected WithEvents lbl_mansajeError As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    
    '''<summary>
    '''Control pan_formulario.
    '''</summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    Protected WithEvents Bocadillo As Global.obtetor.controles_general_bocadillo
End Class
