' Drives a popup form that either edits a report option or confirms its removal, based on a
' pipe-separated parameter such as "n|15|3" (mode, record id, report id). s_establecerParametro
' parses that string and resets the controls. It then either loads the record into the text boxes
' or switches to a confirmation message. Page_Load repeats this on a postback when ViewState holds
' no parameter. The image button dispatches on the same mode to s_guardar or s_eliminar, and each
' raises OnAceptar only when the data layer returns an empty message.
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
''' <summary>
''' Desarrollar una clase que expanda la funcionalidad de la clase base de acuerdo
''' a las necesidades de los programadores del ejemplo. Adicional el programador
''' podrá tener acceso a los elementos de la clase base para expandir la funcionalidad
''' de la instancia de la misma, si lo requiere.
''' </summary>
Partial Class controles_rep_pop_opcionReporte
    Inherits Componente


    ''' <summary>
    ''' Kept in ViewState so the mode survives postbacks; bti_guardar_Click reads its first field.
    ''' </summary>
    Public Property a_str_parametro() As String
        'Esta propiedad puede ser ejemplarizada en la clase componente, 
        'por tanto solo se ejemplariza los metodos a_str_parametro que 
        'el programador desea.
        Get
            Return CStr(ViewState("a_str_parametro"))
        End Get
        Set(ByVal Value As String)
            Me.ViewState("a_str_parametro") = Value
        End Set
    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        'Campo que se utiliza para mantener la calve primaria de la tabla
        a_obj_pop.a_str_parametro = p_str
        ' Controls are reset first because an earlier delete call may have hidden them.
        s_inicializarControles()
        ' Field 1 must be an integer, or Split indexing or CInt throws; for "n|15|3" the id
        ' becomes 15 and the fields are bound, while any first field other than "n" selects the
        ' delete layout.
        Me.a_int_idRegistro = CInt(p_str.Split(CChar("|"))(1))

        Me.a_str_parametro = p_str

        If p_str.Split(CChar("|"))(0) = "n" Then
            s_enlazarCampos(p_str)
        Else
            s_enlazarEliminar()
        End If

    End Sub

    ''' <summary>
    ''' Hides the edit inputs and turns off validation on the button, so the confirmation can be
    ''' accepted with empty text boxes.
    ''' </summary>
    Private Sub s_enlazarEliminar()

        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_opcionReporte.Visible = False
        lbl_opcionCodigo.Visible = False
        lbl_defecto.Visible = False
        rbl_defecto.Visible = False
        txt_opcionReporte.Visible = False
        txt_opcionCodigo.Visible = False
        bti_guardar.CausesValidation = False

    End Sub

    Private Sub s_enlazarCampos(ByVal p_str As String)

        ' Loads the record for the current user; the radio list uses "1" for default and "0"
        ' otherwise.
        With New capadatos.samm_datos.rep_opcionReporte(CInt(p_str.Split(CChar("|"))(1)), web.f_int_usuarioActual())

            txt_opcionReporte.Text = .a_str_opcionReporte
            txt_opcionCodigo.Text = .a_str_opcionReporte_codigo
            rbl_defecto.SelectedValue = CStr(IIf(.a_bol_defecto, 1, 0))

        End With

    End Sub


    ''' <summary>
    ''' Restores the layout that s_enlazarEliminar hides and resolves localized captions.
    ''' </summary>
    Private Sub s_inicializarControles()

        ' A caption written as "file,key" is replaced by the resource text; once replaced it
        ' normally has no comma, so later calls skip the lookup.
        If lbl_opcionReporte.Text.Contains(",") Then lbl_opcionReporte.Text = web.f_str_textoDesdeArchivoRecurso(lbl_opcionReporte.Text.Split(CChar(","))(0), lbl_opcionReporte.Text.Split(CChar(","))(1))
        If lbl_opcionCodigo.Text.Contains(",") Then lbl_opcionCodigo.Text = web.f_str_textoDesdeArchivoRecurso(lbl_opcionCodigo.Text.Split(CChar(","))(0), lbl_opcionCodigo.Text.Split(CChar(","))(1))
        If lbl_defecto.Text.Contains(",") Then lbl_defecto.Text = web.f_str_textoDesdeArchivoRecurso(lbl_defecto.Text.Split(CChar(","))(0), lbl_defecto.Text.Split(CChar(","))(1))

        lbl_mensaje.Text = ""
        With rbl_defecto
            ' Only the first item is tested, yet both are resolved, so the second item must also
            ' use the "file,key" form.
            If .Items(0).Text.Contains(",") Then
                .Items(0).Text = web.f_str_textoDesdeArchivoRecurso(.Items(0).Text.Split(CChar(","))(0), .Items(0).Text.Split(CChar(","))(1))
                .Items(1).Text = web.f_str_textoDesdeArchivoRecurso(.Items(1).Text.Split(CChar(","))(0), .Items(1).Text.Split(CChar(","))(1))
            End If
        End With

        lbl_opcionReporte.Visible = True
        lbl_opcionCodigo.Visible = True
        lbl_defecto.Visible = True
        rbl_defecto.Visible = True
        txt_opcionReporte.Visible = True
        txt_opcionCodigo.Visible = True
        bti_guardar.CausesValidation = True

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Me.Page.IsPostBack Then

            ' An empty value means the parameter must be recovered from a_obj_pop, which
            ' s_establecerParametro sets on each call.
            If Me.a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If

        End If

    End Sub

    Private Sub s_guardar()


        'Inicializa a vacio la etiqueta de error
        lbl_mensaje.Text = ""

        Dim m_obj_linea As capadatos.samm_datos.rep_opcionReporte = Nothing
        ' An id of 0 means a new record, built without loading and later inserted rather than
        ' updated.
        If Me.a_int_idRegistro = 0 Then
            m_obj_linea = New capadatos.samm_datos.rep_opcionReporte(web.f_int_usuarioActual())
        Else
            m_obj_linea = New capadatos.samm_datos.rep_opcionReporte(Me.a_int_idRegistro, web.f_int_usuarioActual())
        End If

        With m_obj_linea
            .a_bol_defecto = CBool(IIf(CDbl(rbl_defecto.SelectedValue) = 1, True, False))
            .a_str_opcionReporte = txt_opcionReporte.Text
            .a_str_opcionReporte_codigo = txt_opcionCodigo.Text
            ' The owning report id comes from field 2 of the popup's parameter, e.g. 3 for
            ' "n|15|3".
            .a_int_id_reporte = CInt(a_obj_pop.a_str_parametro.Split(CChar("|"))(2))

            If Me.a_int_idRegistro = 0 Then
                ' The data methods return an error text; an empty result means success.
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            Else
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If

        End With

        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
        End If

    End Sub

    Private Sub s_eliminar()

        lbl_mensaje.Text = ""
        Dim m_obj_linea As New capadatos.samm_datos.rep_opcionReporte(Me.a_int_idRegistro, web.f_int_usuarioActual())

        With m_obj_linea
            ' Removal is logical: the record is marked inactive and saved through f_strActivar.
            .a_bol_active = False
            lbl_mensaje.Text = .f_strActivar(Nothing)
        End With
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
        End If

    End Sub

    ''' <summary>
    ''' The mode comes from the ViewState copy, which Page_Load restores before this click handler
    ''' runs.
    ''' </summary>
    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click

        If Me.a_str_parametro.Split(CChar("|"))(0) = "n" Then
            s_guardar()
        Else
            s_eliminar()
        End If

    End Sub

End Class
End Namespace
