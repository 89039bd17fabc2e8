' Edits the category assigned to a report record. s_establecerParametro takes the record ID, loads
' the stored text and category into the form, then sets the labels and binds the category
' selector. On save, a new rep_reporte_categoria is built from the same ID and current user,
' filled from the form and updated. An empty result message raises the accept event; any other
' message is shown.
Imports System.Web.UI.WebControls
Imports htmlcontrols
Imports samm_web
Imports capadatos.samm_datos
Namespace obtetor
Partial Class controles_rep_pop_categoria
    Inherits Componente
    ''' <summary>
    ''' Parametro de inicialización del control
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            ' Kept in ViewState so the parameter survives postbacks.
            Return ViewState("a_str_parametro")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property
    ''' <summary>
    ''' Establece los datos en los controles que sean necesarios
    ''' </summary>
    ''' <param name="p_str">Cadena con el ID del registro</param>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

        a_obj_pop.a_str_parametro = p_str

        ' CInt throws on a non-numeric string, so the ID must be a valid integer.
        a_int_idRegistro = CInt(p_str)

        a_str_parametro = p_str

        ' The record is loaded before the controls are initialised, so the selected category is
        ' set before bus_categoria.s_enlazar runs.
        s_cargarReporteCategoria()

        s_inicializarControles()

    End Sub
    ''' <summary>
    ''' Inicializa los controles que sean necesarios
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_reporteCategoria.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_reporte_categoria_reporte_categoria")
        lbl_categoria.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_categoria_categoria")
        bus_categoria.s_enlazar()

    End Sub
    Private Sub s_cargarReporteCategoria()
        With New rep_reporte_categoria(a_int_idRegistro, web.f_int_usuarioActual)
            txt_reportecategoria.Text = .a_str_reporte_categoria
            bus_categoria.ValorSeleccionado = .a_int_id_categoria
        End With

    End Sub

    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        ' Cleared first so that a successful update leaves the label empty.
        lbl_mensaje.Text = ""

        With New rep_reporte_categoria(a_int_idRegistro, web.f_int_usuarioActual)
            .a_int_id_categoria = bus_categoria.ValorSeleccionado
            .a_str_reporte_categoria = txt_reportecategoria.Text


            ' The returned text is treated as the error message, and an empty string means
            ' success.
            lbl_mensaje.Text = .f_strActualizar(Nothing)

            If lbl_mensaje.Text = "" Then
                ' Notifies the hosting page with command name "categoria" and argument
                ' "aceptarConfirmar".
                Me.OnAceptar(Me.Page, New CommandEventArgs("categoria", "aceptarConfirmar"))
            Else
                lbl_mensaje.Visible = True
            End If

        End With

    End Sub
End Class
End Namespace
