Imports System.Web.UI.WebControls
Imports capadatos.samm_datos

''' <summary>
''' Los atributos de un equipo (que el repositorio carga sin su código): un campo por atributo del modelo del equipo
''' (cat_catalogo.equipo_atributo) con su valor en equ_equipoAtributo; Guardar los deja y avisa aceptar. Se arma en
''' código, sin marcado propio.
''' </summary>
Public Class controles_general_atributos
    Inherits samm_web.Componente

    Private m_tbl_atributos As New Table With {.ID = "tbl_atributos"}
    Private m_lbl_mensaje As New Label With {.ID = "lbl_mensaje", .CssClass = "lbl_mensaje"}
    Private WithEvents m_btn_guardar As New Button With {.ID = "btn_guardar", .CausesValidation = False}

    ''' <summary>Dónde se usa: 1 en la pantalla de equipos, 2 en otras.</summary>
    Public Property a_int_uso As Integer
        Get
            Return CInt(If(ViewState("a_int_uso"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_uso") = value
        End Set
    End Property

    ''' <summary>
    ''' Fields are built inside CreateChildControls so that the text boxes exist with the same IDs
    ''' on every request, before posted values are loaded and before the Save click looks them up.
    ''' </summary>
    Protected Overrides Sub CreateChildControls()
        Controls.Add(m_tbl_atributos)
        m_btn_guardar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "guardar")
        Controls.Add(m_btn_guardar)
        Controls.Add(m_lbl_mensaje)
        s_crearCampos()
    End Sub

    ''' <summary>Vuelve a leer los atributos del equipo a_int_idRegistro.</summary>
    Public Overloads Sub s_enlazar()
        EnsureChildControls()
        ' Rows are cleared before being rebuilt; without this, the new boxes would duplicate the
        ' IDs of the old ones.
        m_tbl_atributos.Rows.Clear()
        s_crearCampos()
        m_lbl_mensaje.Text = ""
    End Sub

    Private Function f_dtt_atributos() As DataTable
        ' For each attribute of the equipment's model, the subquery takes the latest active value
        ' (highest id). An attribute with no value gives null, which Convert.ToString turns into
        ' "". Rows are ordered by the model's orden, then by attribute name.
        Return capadatos.Idae.f_dtt_consultar("select a.id, a.atributo, (select v.equipoAtributo from equ_equipoAtributo v where v.active = 1 and v.id_equipo = e.id and v.id_atributo = a.id order by v.id desc limit 1) as valor " &
            "from equ_equipo e join [cat_catalogo.equipo_atributo] m on m.[id_catalogo.equipo] = e.[id_catalogo.equipo] and m.active = 1 join cat_atributo a on a.id = m.id_atributo where e.id = @p0 order by m.orden, a.atributo", a_int_idRegistro)
    End Function

    Private Sub s_crearCampos()
        For Each l_row As DataRow In f_dtt_atributos().Rows
            Dim l_tr As New TableRow
            l_tr.Cells.Add(New TableCell With {.Text = Server.HtmlEncode(Convert.ToString(l_row("atributo")))})
            Dim l_td As New TableCell
            ' The ID carries the attribute id, so attribute 12 gets "txt_atributo12", the same
            ' name the Save handler searches for.
            Dim l_txt As New TextBox With {.ID = "txt_atributo" & CStr(l_row("id")), .CssClass = "txt_formulario"}
            ' On a postback where the box was posted, the stored value is not written, so the
            ' user's typed text is kept. The database value is loaded only on first load or for a
            ' box that was not in the form.
            If Not Page.IsPostBack OrElse Request.Form(l_txt.UniqueID) Is Nothing Then l_txt.Text = Convert.ToString(l_row("valor"))
            l_td.Controls.Add(l_txt)
            l_tr.Cells.Add(l_td)
            m_tbl_atributos.Rows.Add(l_tr)
        Next
        ' A model with no attributes hides the Save button.
        m_btn_guardar.Visible = m_tbl_atributos.Rows.Count > 0
    End Sub

    ''' <summary>Guarda el valor de cada atributo (actualiza el del equipo o lo crea) y avisa aceptar.</summary>
    Private Sub m_btn_guardar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_btn_guardar.Click
        Dim l_str_error As String = ""
        ' The attribute list is queried again here. Any attribute without a rendered box is
        ' skipped just below.
        For Each l_row As DataRow In f_dtt_atributos().Rows
            Dim l_txt As TextBox = CType(m_tbl_atributos.FindControl("txt_atributo" & CStr(l_row("id"))), TextBox)
            If l_txt Is Nothing Then Continue For
            ' The latest active value row is updated if one exists; otherwise a new row is
            ' created.
            Dim l_dtt As DataTable = capadatos.Idae.f_dtt_consultar("select id from equ_equipoAtributo where active = 1 and id_equipo = @p0 and id_atributo = @p1 order by id desc limit 1", a_int_idRegistro, l_row("id"))
            Dim l_obj As equ_equipoAtributo = If(l_dtt.Rows.Count > 0, New equ_equipoAtributo(CInt(l_dtt.Rows(0)(0)), samm_web.web.f_int_usuarioActual), New equ_equipoAtributo(samm_web.web.f_int_usuarioActual))
            l_obj.a_int_id_equipo = a_int_idRegistro
            l_obj.a_int_id_atributo = CInt(l_row("id"))
            l_obj.a_str_equipoAtributo = l_txt.Text
            l_obj.a_dat_fecha_ff = Now
            ' Every attribute is written, even unchanged ones, with today's date. Errors are
            ' concatenated and the loop goes on, so one failure does not stop the rest from
            ' saving.
            l_str_error &= If(l_obj.a_int_id > 0, l_obj.f_strActualizar(), l_obj.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual("equ_equipoAtributo")))
        Next
        m_lbl_mensaje.Text = If(l_str_error = "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str_error)
        ' Aceptar is raised only when every attribute saved without error.
        If l_str_error = "" Then OnAceptar(Me, New CommandEventArgs("guardarAtributos", a_int_idRegistro))
    End Sub
End Class
