Imports System.Web.UI.WebControls

''' <summary>
''' Montar un componente en un equipo (el popup que embebe desmontar, sin código en el repositorio), en su forma más
''' simple: el parámetro "padre|OT" (o "padre") da el equipo; se elige un equipo no montado y Montar lo deja en el padre
''' con su trazabilidad de montaje (Equipo.f_str_montarComponente). Se arma en código, sin marcado propio.
''' </summary>
Public Class controles_equ_pop_montarEquipo
    Inherits samm_web.Componente

    Private m_lbl_padre As New Label With {.ID = "lbl_padre"}
    Private m_ddl_componente As New DropDownList With {.ID = "ddl_componente"}
    Private m_txt_notas As New TextBox With {.ID = "txt_notas", .CssClass = "txt_formulario"}
    Private m_lbl_mensaje As New Label With {.ID = "lbl_mensaje", .CssClass = "lbl_mensaje"}
    Private WithEvents m_btn_montar As New Button With {.ID = "btn_montar", .CausesValidation = False}

    Private Property m_int_idOT As Integer
        Get
            Return CInt(If(ViewState("m_int_idOT"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idOT") = value
        End Set
    End Property

    Protected Overrides Sub CreateChildControls()
        m_btn_montar.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "pop_montarEquipo")
        For Each l_ctl As Control In New Control() {New Literal With {.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo") & ": "}, m_lbl_padre, New Literal With {.Text = "<br/>" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "componente") & ": "},
                                                    m_ddl_componente, New Literal With {.Text = "<br/>"}, m_txt_notas, m_btn_montar, New Literal With {.Text = "<br/>"}, m_lbl_mensaje}
            Controls.Add(l_ctl)
        Next
    End Sub

    ''' <summary>"padre|OT" o "padre": muestra el equipo padre y los equipos que se pueden montar en él.</summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str_parametro As String)
        MyBase.s_establecerParametro(p_str_parametro)
        EnsureChildControls()
        Dim l_strV As String() = p_str_parametro.Split("|"c)
        a_int_idRegistro = CInt(Val(l_strV(0)))
        m_int_idOT = If(l_strV.Length > 1, CInt(Val(l_strV(1))), 0)
        m_lbl_padre.Text = Server.HtmlEncode(New capadatos.samm_datos.equ_equipo(a_int_idRegistro, samm_web.web.f_int_usuarioActual).a_str_equipo)
        m_ddl_componente.DataSource = capadatos.samm_datos.equ_equipo.f_dttequ_equipos("active = 1 and id_equipo = 0 and id <> " & a_int_idRegistro, "equipo", "id, equipo", samm_web.web.f_str_empresaActual("equ_equipo"))
        m_ddl_componente.DataValueField = "id"
        m_ddl_componente.DataTextField = "equipo"
        m_ddl_componente.DataBind()
        m_lbl_mensaje.Text = ""
    End Sub

    Private Sub m_btn_montar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_btn_montar.Click
        Dim l_str As String = samm_logica.Equipo.f_str_montarComponente(CInt(Val(m_ddl_componente.SelectedValue)), a_int_idRegistro, m_int_idOT, Now, m_txt_notas.Text, samm_web.web.f_int_usuarioActual)
        m_lbl_mensaje.Text = If(l_str = "", samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria"), l_str)
        If l_str = "" Then
            m_btn_montar.Enabled = False
            OnAceptar(Me, New CommandEventArgs("montar", a_int_idRegistro))
        End If
    End Sub
End Class
