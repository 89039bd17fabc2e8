' Popup editor for one report data origin that either saves its origin text, code and duration or
' deactivates it, depending on the parameter it receives. The parameter has the form
' "mode|originId|reportId": mode "n" loads the fields for editing, with origin id 0 meaning a new
' record, and any other mode hides the inputs and shows a delete confirmation. The Guardar button
' then saves or deactivates by reading the mode again, and on success raises OnAceptar. The
' parameter is also kept in ViewState so the form is set up only once per parameter.
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
Partial Class controles_rep_pop_origenDato
    Inherits Componente

#Region "Propiedades"
    'Property Bag (Variable de visa a través de los postbacks)

    Public Property a_str_parametro() As String
        Get
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Establece el parámetro
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' Stored on the popup object first because the save and delete paths read the mode and
        ' report id back from there; CInt on the second field throws if it is not numeric.
        a_obj_pop.a_str_parametro = p_str

        s_inicializarControles()
        a_int_idRegistro = CInt(p_str.Split("|")(1))
        a_str_parametro = p_str
        ' Any mode other than "n" is treated as delete.
        If (p_str.Split("|")(0) = "n") Then
            s_enlazarCampos(p_str)
        Else
            s_enlazarEliminar()
        End If

    End Sub

    ''' <summary>
    ''' guarda cambios
    ''' </summary>
    Private Sub s_guardar()

        lbl_mensaje.Text = ""

        Dim _objreporteDato As capadatos.samm_datos.rep_origenDato

        Dim _int_duracion As Integer = 0
        ' Empty text leaves the duration at 0; text such as "abc" fails TryParse and shows the
        ' duracionNoValida message without saving, while "15" saves 15.
        If txt_duracion.Text <> "" AndAlso Not Integer.TryParse(txt_duracion.Text, _int_duracion) Then
            lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "duracionNoValida")
            Exit Sub
        End If

        ' Origin id 0 creates a new record; any other id loads the existing one so it can be
        ' updated.
        If Me.a_int_idRegistro = 0 Then
            _objreporteDato = New capadatos.samm_datos.rep_origenDato(web.f_int_usuarioActual())
        Else
            _objreporteDato = New capadatos.samm_datos.rep_origenDato(Me.a_int_idRegistro, web.f_int_usuarioActual())
        End If

        With _objreporteDato
            .a_str_origenDato = txt_origenDato.Text
            .a_str_origenDato_codigo = txt_origenCodigo.Text
            ' An empty duration is saved as 0, and non-numeric text shows a message instead.
            .a_int_duracion = _int_duracion
            ' The third field is the report id, e.g. "n|0|3" gives 3, converted from the string on
            ' assignment.
            .a_int_id_reporte = CType(a_obj_pop.a_str_parametro, String).Split("|")(2)

            If Me.a_int_idRegistro = 0 Then
                ' Insert and update return an error text that is shown in the label; an empty
                ' string is taken as success.
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            Else
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If

        End With

        ' OnAceptar is raised only when no message was set.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("campoReporte", "aceptarConfirmar"))
        End If

    End Sub

    ''' <summary>
    ''' elimina un registro
    ''' </summary>
    Private Sub s_eliminar()

        lbl_mensaje.Text = ""

        Dim _objReporteDato = New capadatos.samm_datos.rep_origenDato(Me.a_int_idRegistro, web.f_int_usuarioActual())
        With _objReporteDato
            ' Deletion is a deactivation: the record is loaded, marked inactive and saved through
            ' f_strActivar.
            .a_bol_active = False
            lbl_mensaje.Text = .f_strActivar(Nothing)
        End With

        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("campoReporte", "eliminar"))
        End If

    End Sub

    ''' <summary>
    ''' enlazar campos para eliminar
    ''' </summary>
    Private Sub s_enlazarEliminar()
        ' Hides every input and label and turns off validation, so pressing Guardar to confirm is
        ' not blocked by validators on the hidden fields.
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_duracion.Visible = False
        lbl_origenCodigo.Visible = False
        lbl_origenDato.Visible = False
        txt_origenDato.Visible = False
        txt_origenCodigo.Visible = False
        txt_duracion.Visible = False
        bti_guardar.CausesValidation = False
    End Sub

    ''' <summary>
    ''' carga los datos de un registro en los controles
    ''' </summary>
    Private Sub s_enlazarCampos(ByVal p_str As String)

        ' Loads the origin whose id is the second field, e.g. "n|7|3" loads origin 7.
        Dim _objOrigenDato As New capadatos.samm_datos.rep_origenDato(CInt(p_str.Split("|")(1)), -1)

        txt_origenDato.Text = _objOrigenDato.a_str_origenDato
        txt_origenCodigo.Text = _objOrigenDato.a_str_origenDato_codigo
        ' The integer duration is converted to text implicitly.
        txt_duracion.Text = _objOrigenDato.a_int_duracion

        _objOrigenDato = Nothing


    End Sub

    ''' <summary>
    ''' traduce el perfil y el popup
    ''' </summary>
    Private Sub s_inicializarControles()
        ' Labels hold "resourceFile,key" and are swapped for the translated text; once translated,
        ' a label without a comma is left as it is.
        If lbl_origenDato.Text.Contains(",") Then
            lbl_origenDato.Text = web.f_str_textoDesdeArchivoRecurso(lbl_origenDato.Text.Split(",")(0), lbl_origenDato.Text.Split(",")(1))
        End If

        If lbl_origenCodigo.Text.Contains(",") Then
            lbl_origenCodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_origenCodigo.Text.Split(",")(0), lbl_origenCodigo.Text.Split(",")(1))
        End If

        If lbl_duracion.Text.Contains(",") Then
            lbl_duracion.Text = web.f_str_textoDesdeArchivoRecurso(lbl_duracion.Text.Split(",")(0), lbl_duracion.Text.Split(",")(1))
        End If


        ' Restores what s_enlazarEliminar hid, so a popup reused for editing after a delete shows
        ' its fields and validates again.
        lbl_duracion.Visible = True
        lbl_origenCodigo.Visible = True
        lbl_origenDato.Visible = True
        txt_origenDato.Visible = True
        txt_origenCodigo.Visible = True
        txt_duracion.Visible = True
        bti_guardar.CausesValidation = True
        lbl_mensaje.Text = ""

    End Sub

    ''' <summary>
    ''' Evento para guardar los cambios al presionar Guardar
    ''' </summary>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click

        ' The mode is read from the popup object's parameter, set in s_establecerParametro.
        If (a_obj_pop.a_str_parametro.Split("|")(0) = "n") Then
            s_guardar()
        Else
            s_eliminar()
        End If

    End Sub

    ''' <summary>
    ''' Método que se llama cada vez que se carga el formulario
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When this control's ViewState holds no parameter yet, the form is built from the popup
        ' object's parameter; once it is stored, later postbacks skip this, so typed values are
        ' not reloaded.
        If Page.IsPostBack Then
            If (Me.a_str_parametro = "") Then
                s_establecerParametro(Me.a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

End Class
End Namespace
