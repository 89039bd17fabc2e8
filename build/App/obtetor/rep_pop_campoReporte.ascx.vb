' Provides a popup form to create, edit or deactivate a report field record (rep_campoReporte).
' The host passes a pipe-delimited parameter such as "n|42|7" to s_establecerParametro. It keeps
' the string in ViewState and takes the second segment as the record id. In "n" mode it fills the
' inputs from the record; in any other mode it hides them and shows a deletion confirmation. It
' then localizes the label texts and binds the type selector. On postback, Page_Load rebuilds this
' state from the popup object when ViewState holds no parameter. The single image button either
' saves (insert when the id is 0, update otherwise) or deactivates, and on success raises
' OnAceptar.
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web

Namespace obtetor
Public Class controles_rep_pop_campoReporte
    Inherits Componente

    ''' <summary>
    ''' A label's markup text may be a "resourceFile,key" pair, which s_inicializarControles
    ''' replaces with localized text; in delete mode the inputs and radio lists are all hidden.
    ''' </summary>
    Protected WithEvents lbl_campoReporte As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_campoReporte As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_campo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_tipoCampo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tipoCampo As Global.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_tabla As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tabla As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_tabla As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_campoReporteCodigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_carpoReporteCodigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_esParamero As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esParamtero As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_esparametro As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_esSerie As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esSerie As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_serie As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_parametro As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_parametro As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bti_guardar As Global.controles.BotonImagen

    ''' <summary>
    ''' Obtiene el perfil al que pertenece el usuario actual.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return Context.Profile
        End Get
    End Property

    ''' <summary>
    ''' Obtiene la referencia de la aplicaci&oacute;n actual.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Almacena los parametros enviados a la p&aacute;gina.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property a_str_parametro() As String
        Get
            ' Kept in ViewState so the parameter string survives postbacks; Page_Load treats an
            ' empty value as a sign that the control must be initialized again.
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property
    ''' <summary>
    ''' Establece los par&aacute;metros que se van a usar en la p&aacute;gina.
    ''' </summary>
    ''' <param name="p_str">Cadena de par&aacute;metros.</param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' The parameter has the form mode|recordId|reportId, for example "n|42|7"; with fewer than
        ' two segments the index below fails, and s_guardar also needs the third segment.
        a_obj_pop.a_str_parametro = p_str
        ' The record id drives s_guardar: 0 means insert and any other value means update, so
        ' "n|0|7" later inserts a new field for report 7.
        a_int_idRegistro = p_str.Split("|")(1)
        a_str_parametro = p_str
        ' Only the exact letter "n" selects edit/create mode; any other first segment, such as
        ' "e|42|7", shows the deletion confirmation instead.
        If p_str.Split("|")(0) = "n" Then
            s_enlazarCampos(p_str)
        Else
            s_enlazarEliminar()
        End If

        ' Runs after either branch, so labels are localized and the type selector is bound in both
        ' modes.
        s_inicializarControles()
    End Sub


    ''' <summary>
    ''' Permite enlazar los controles para la eliminaci&oacute;n de un registro.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_enlazarEliminar()
        ' Delete mode shows the confirmation text and hides the inputs, so the button acts as a
        ' confirm button. Validation is turned off so the required-field validators do not run on
        ' that click.
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_campoReporte.Visible = False
        lbl_esParamero.Visible = False
        lbl_esSerie.Visible = False
        lbl_tabla.Visible = False
        lbl_tipoCampo.Visible = False
        txt_campoReporte.Visible = False
        txt_parametro.Visible = False
        txt_tabla.Visible = False
        bus_tipoCampo.Visible = False
        bti_guardar.CausesValidation = False
        rbl_esParamtero.Visible = False
        rbl_esSerie.Visible = False
        lbl_parametro.Visible = False
        lbl_campoReporteCodigo.Visible = False
        txt_carpoReporteCodigo.Visible = False
    End Sub

    ''' <summary>
    ''' Permite enlazar los controles para la edici&oacute;n.
    ''' </summary>
    ''' <param name="p_str">Cadena de par&aacute;metros.</param>
    ''' <remarks></remarks>
    Private Sub s_enlazarCampos(ByVal p_str As String)
        ' Loads the record for the id segment and the current user and copies its values into the
        ' inputs. The booleans map to radio values 1 and 0, which must exist as item values, or
        ' setting SelectedValue fails.
        Dim objrep_campoReporte As New rep_campoReporte(p_str.Split("|")(1), web.f_int_usuarioActual)
        With objrep_campoReporte
            txt_campoReporte.Text = .a_str_campoReporte
            txt_tabla.Text = .a_str_tabla
            txt_parametro.Text = .a_str_valorDefecto
            rbl_esParamtero.SelectedValue = IIf(.a_bol_esParametro, 1, 0)
            rbl_esSerie.SelectedValue = IIf(.a_bol_esSerie, 1, 0)
            txt_carpoReporteCodigo.Text = .a_str_campoReporte_codigo
            bus_tipoCampo.ValorSeleccionado = .a_int_id_tipoCampoReporte
        End With
    End Sub

    ''' <summary>
    ''' Permite cargar y definir opciones en los controles.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_inicializarControles()
        ' Text before the first comma is the resource file and text after it is the key. Text
        ' without a comma is left unchanged, so a repeated call skips labels already translated
        ' unless the translation itself contains a comma.
        If lbl_campoReporte.Text.Contains(",") Then
            lbl_campoReporte.Text = web.f_str_textoDesdeArchivoRecurso(lbl_campoReporte.Text.Split(",")(0), lbl_campoReporte.Text.Split(",")(1))
        End If

        If lbl_esParamero.Text.Contains(",") Then
            lbl_esParamero.Text = web.f_str_textoDesdeArchivoRecurso(lbl_esParamero.Text.Split(",")(0), lbl_esParamero.Text.Split(",")(1))
        End If

        If lbl_esSerie.Text.Contains(",") Then
            lbl_esSerie.Text = web.f_str_textoDesdeArchivoRecurso(lbl_esSerie.Text.Split(",")(0), lbl_esSerie.Text.Split(",")(1))
        End If

        If lbl_tabla.Text.Contains(",") Then
            lbl_tabla.Text = web.f_str_textoDesdeArchivoRecurso(lbl_tabla.Text.Split(",")(0), lbl_tabla.Text.Split(",")(1))
        End If

        If lbl_tipoCampo.Text.Contains(",") Then
            lbl_tipoCampo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_tipoCampo.Text.Split(",")(0), lbl_tipoCampo.Text.Split(",")(1))
        End If
        If lbl_parametro.Text.Contains(",") Then
            lbl_parametro.Text = web.f_str_textoDesdeArchivoRecurso(lbl_parametro.Text.Split(",")(0), lbl_parametro.Text.Split(",")(1))
        End If

        If lbl_campoReporteCodigo.Text.Contains(",") Then
            lbl_campoReporteCodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_campoReporteCodigo.Text.Split(",")(0), lbl_campoReporteCodigo.Text.Split(",")(1))
        End If
        ' Only the first item is checked, but both items are translated, so each list needs at
        ' least two items written in "resourceFile,key" form.
        With rbl_esParamtero
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        With rbl_esSerie
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(",")(0), .Items(0).Text.Split(",")(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(",")(0), .Items(1).Text.Split(",")(1))
            End If
        End With

        ' Binds the type selector's options on every call of s_establecerParametro.
        bus_tipoCampo.s_enlazar()
    End Sub


#Region " Drivers "


    ''' <summary>
    ''' Evento que se lanza cuando se carga la p&aacute;gina.
    ''' </summary>
    ''' <param name="sender">Referencia al objeto que lanz&oacute; el evento.</param>
    ''' <param name="e">Argumentos del evento.</param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only on postback, and only when ViewState holds no parameter, is the state rebuilt from
        ' the popup object's parameter; the first display relies on the host calling
        ' s_establecerParametro.
        If Page.IsPostBack Then
            If a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

#End Region

#Region " Guardar y eliminar "

    ''' <summary>
    ''' Permite guardar un nuevo registro o actualizar un registro existente.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_guardar()
        ' Clearing first lets an empty message after the save call mean success.
        lbl_mensaje.Text = ""
        Dim objrep_campoReporte As rep_campoReporte = Nothing
        ' Id 0 builds a new object for insert; any other id loads the existing record to update.
        If a_int_idRegistro = 0 Then
            objrep_campoReporte = New rep_campoReporte(web.f_int_usuarioActual)
        Else
            objrep_campoReporte = New rep_campoReporte(a_int_idRegistro, web.f_int_usuarioActual)
        End If
        With objrep_campoReporte
            ' Radio value 1 maps to True, any other value to False.
            .a_bol_esParametro = IIf(rbl_esParamtero.SelectedValue = 1, True, False)
            .a_bol_esSerie = IIf(rbl_esSerie.SelectedValue = 1, True, False)
            .a_str_valorDefecto = txt_parametro.Text
            .a_str_tabla = txt_tabla.Text
            .a_int_id_tipoCampoReporte = bus_tipoCampo.ValorSeleccionado
            .a_str_campoReporte = txt_campoReporte.Text
            ' The report id comes from the third parameter segment, e.g. 7 in "n|42|7"; a
            ' parameter with only two segments fails here.
            .a_int_id_reporte = a_obj_pop.a_str_parametro.Split("|")(2)
            .a_str_campoReporte_codigo = txt_carpoReporteCodigo.Text

            If a_int_idRegistro = 0 Then
                ' Insert also passes the license and current company. Whatever text either call
                ' returns is shown, and an empty result is treated as success.
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            Else
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If
        End With
        If lbl_mensaje.Text = "" Then
            ' Raised with Page as sender and the argument "aceptarConfirmar", so the host can tell
            ' a save from a deletion.
            OnAceptar(Page, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
        End If
    End Sub

    ''' <summary>
    ''' Permite eliminar un registro.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_eliminar()
        lbl_mensaje.Text = ""
        Dim objrep_campoReporte As New rep_campoReporte(a_int_idRegistro, web.f_int_usuarioActual)
        With objrep_campoReporte
            ' Deletion is a deactivation: the record stays and its active flag is set to False
            ' through f_strActivar. An empty returned text counts as success and raises the
            ' "eliminar" command.
            .a_bol_active = False
            lbl_mensaje.Text = .f_strActivar(Nothing)
        End With
        If lbl_mensaje.Text = "" Then
            OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
        End If
    End Sub

#End Region

#Region " Controles "

    ''' <summary>
    ''' Evento que se lanza cuando se selecciona el bot&oacuten.
    ''' </summary>
    ''' <param name="sender">Referencia al objeto que lanz&oacute; el evento.</param>
    ''' <param name="e">Argumentos del evento.</param>
    ''' <remarks></remarks>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        ' The mode letter kept in ViewState decides the action: the button saves in "n" mode and
        ' confirms deactivation in any other mode.
        If a_str_parametro.Split("|")(0) = "n" Then
            s_guardar()
        Else
            s_eliminar()
        End If
    End Sub

#End Region

End Class
End Namespace
