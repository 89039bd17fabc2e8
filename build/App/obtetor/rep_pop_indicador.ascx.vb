' Popup for editing or deleting one indicator of a report, driven by a parameter of the form
' "mode|indicatorId|reportId". Mode "n" loads the indicator into the text boxes and saving inserts
' or updates it; any other mode shows a delete confirmation. The parameter is kept both on
' a_obj_pop and in ViewState, and Page_Load uses the ViewState copy to decide whether to rebuild
' the form on postback. On success the host is notified through OnAceptar with a command name
' telling which action ran.
#Region "Imports"
Imports capadatos
Imports samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls
#End Region

Namespace obtetor
Partial Class controles_rep_pop_indicador
    Inherits Componente

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so a postback can tell whether the form was already set up.
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            Return ViewState("a_str_parametro")
        End Get
        Set(value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' For "n|0|15" the id is 0, so saving will insert a new indicator for report 15; a parameter
    ''' without a second segment throws.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(p_str As String)
        Me.a_obj_pop.a_str_parametro = p_str
        ' Resetting first undoes the hiding done by an earlier delete confirmation when the
        ' control is reused.
        s_inicializarControles()
        a_int_idRegistro = CInt(p_str.Split("|")(1))
        Me.a_str_parametro = p_str
        If p_str.Split("|")(0) = "n" Then
            Me.s_enlazarCampos(p_str)
        Else
            Me.s_enlazarEliminar()
        End If

        
    End Sub

#Region "Métodos"
    Private Sub s_guardar()

        Me.lbl_mensaje.Text = ""
        Dim rep_ind As samm_datos.rep_indicador
        ' Id 0 means a new record; otherwise the existing one is loaded and its fields
        ' overwritten.
        If Me.a_int_idRegistro = 0 Then
            rep_ind = New samm_datos.rep_indicador(web.f_int_usuarioActual)
        Else
            rep_ind = New samm_datos.rep_indicador(Me.a_int_idRegistro, web.f_int_usuarioActual)
        End If
        With rep_ind
            .a_str_indicador = Me.txt_indicador.Text
            .a_str_indicador_codigo = Me.txt_indicadorcodigo.Text
            .a_str_titulo = Me.Txt_titulo.Text
            .a_str_descripcion = Me.txt_descripcion.Text
            .a_str_cabecera = Me.Txt_cabecera.Text
            ' The report id is read from the third segment of the popup parameter, not from this
            ' control's ViewState copy.
            .a_int_id_reporte = CInt(a_obj_pop.a_str_parametro.Split("|")(2))

            If Me.a_int_idRegistro = 0 Then
                ' An empty string returned from insert or update means success; any text is shown
                ' as the error.
                Me.lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            Else
                Me.lbl_mensaje.Text = .f_strActualizar(Nothing)
            End If
        End With
        If Me.lbl_mensaje.Text = "" Then
            Me.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
        End If
    End Sub
    ''' <summary>
    ''' Deletion only marks the record inactive through f_strActivar, and the host is notified only
    ''' when no message comes back.
    ''' </summary>
    Private Sub s_eliminar()

        Me.lbl_mensaje.Text = ""
        Dim rep_ind As New samm_datos.rep_indicador(Me.a_int_idRegistro, web.f_int_usuarioActual)
        With rep_ind
            .a_bol_active = False
            Me.lbl_mensaje.Text = .f_strActivar(Nothing)
        End With
        If Me.lbl_mensaje.Text = "" Then
            Me.OnAceptar(Me, New CommandEventArgs("campoReporte", "eliminar"))
        End If
    End Sub
    Private Sub s_enlazarEliminar()
        lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "confirmarEliminacion")
        lbl_descripcion.Visible = False
        lbl_indicadorcodigo.Visible = False
        lbl_indicador.Visible = False
        txt_indicador.Visible = False
        txt_indicadorcodigo.Visible = False
        txt_descripcion.Visible = False
        Txt_titulo.Visible = False
        Lbl_titulo.Visible = False
        Txt_cabecera.Visible = False
        Lbl_cabecera.Visible = False
        ' Hidden inputs must not block confirming the delete through validation.
        bti_guardar.CausesValidation = False

    End Sub
    ''' <summary>
    ''' Fills the inputs from the stored indicator; the -1 passed as the user is used only for this
    ''' read.
    ''' </summary>
    Private Sub s_enlazarCampos(p_str As String)
        Dim rep_ind As New samm_datos.rep_indicador(CInt(p_str.Split("|")(1)), -1)

        txt_indicador.Text = rep_ind.a_str_indicador
        txt_indicadorcodigo.Text = rep_ind.a_str_indicador_codigo
        txt_descripcion.Text = rep_ind.a_str_descripcion
        Txt_titulo.Text = rep_ind.a_str_titulo
        Txt_cabecera.Text = rep_ind.a_str_cabecera
        rep_ind = Nothing
    End Sub


    Private Sub s_inicializarControles()

        ' A label whose text holds a comma is read as "resourceFile,key" and replaced by the
        ' localized text, so later calls skip it unless that text also contains a comma.
        If Me.lbl_indicador.Text.Contains(",") Then
            Me.lbl_indicador.Text = web.f_str_textoDesdeArchivoRecurso(Me.lbl_indicador.Text.Split(",")(0), Me.lbl_indicador.Text.Split(",")(1))
        End If
        If Me.lbl_indicadorcodigo.Text.Contains(",") Then
            Me.lbl_indicadorcodigo.Text = web.f_str_textoDesdeArchivoRecurso(Me.lbl_indicadorcodigo.Text.Split(",")(0), Me.lbl_indicadorcodigo.Text.Split(",")(1))
        End If
        If Me.lbl_descripcion.Text.Contains(",") Then
            Me.lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso(Me.lbl_descripcion.Text.Split(",")(0), Me.lbl_descripcion.Text.Split(",")(1))
        End If
        If Me.Lbl_titulo.Text.Contains(",") Then
            Me.Lbl_titulo.Text = web.f_str_textoDesdeArchivoRecurso(Me.Lbl_titulo.Text.Split(",")(0), Me.Lbl_titulo.Text.Split(",")(1))
        End If

        If Me.Lbl_cabecera.Text.Contains(",") Then
            Me.Lbl_cabecera.Text = web.f_str_textoDesdeArchivoRecurso(Me.Lbl_cabecera.Text.Split(",")(0), Me.Lbl_cabecera.Text.Split(",")(1))
        End If

        Me.lbl_descripcion.Visible = True
        Me.lbl_indicadorcodigo.Visible = True
        Me.lbl_indicador.Visible = True

        Me.Lbl_titulo.Visible = True
        Me.Lbl_cabecera.Visible = True
        Me.txt_indicador.Visible = True
        Me.txt_indicadorcodigo.Visible = True
        Me.txt_descripcion.Visible = True
        Me.Txt_titulo.Visible = True
        Me.Txt_cabecera.Visible = True
        Me.bti_guardar.CausesValidation = True


        Me.lbl_mensaje.Text = ""


    End Sub

#End Region

#Region "Controles"

    Protected Sub bti_guardar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_guardar.Click
        ' The mode comes from a_obj_pop, matching what s_establecerParametro stored there.
        If a_obj_pop.a_str_parametro.Split("|")(0) = "n" Then
            s_guardar()
        Else
            s_eliminar()
        End If
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then

            ' Rebuilds the form from the popup parameter when the ViewState copy is empty on
            ' postback.
            If a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

#End Region


End Class
End Namespace
