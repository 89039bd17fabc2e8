' Popup that copies one attribute to every active equipment catalog entry. The attribute id
' arrives as the popup parameter and is kept in ViewState, so it survives the postback caused by
' the accept button. On accept, the ids of all active equipment are gathered and sent in one
' update call, whose returned text is shown as the message.
Imports capadatos
Imports capadatos.samm_datos
Imports samm_web
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Partial Class controles_cat_pop_aplicarTodos
    Inherits Componente

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_aplicarTodo()
    End Sub

    'sobrecargar el establceer parametro
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CType throws if the parameter text is not a whole number.
        a_int_idAtributo = CType(p_str, Integer)
    End Sub

    'Establecer el atributo a copiar
    Public Property a_int_idAtributo() As Integer
        Get
            ' Before any parameter is set, the ViewState entry is Nothing, which converts to 0, so
            ' s_aplicarTodo does nothing.
            Return ViewState("a_int_idAtributo")
        End Get
        Set(ByVal p_valor As Integer)
            ViewState("a_int_idAtributo") = p_valor
        End Set
    End Property

    'Evento aplicar todo 
    Public Sub s_aplicarTodo()
        Dim equ_equipos As cat_catalogo_equipo_atributo
        Dim dtt_items As DataTable
        Dim int_idEquipo As Integer()
        If a_int_idAtributo > 0 Then
            equ_equipos = New cat_catalogo_equipo_atributo(web.f_int_usuarioActual)
            dtt_items = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("active = 1", "", "id", "")
            ' The ids are joined into comma-separated text and then parsed back into an integer
            ' array.
            int_idEquipo = Miscelanea.f_intV_crearLista(Miscelanea.f_str_campoToComas(dtt_items, "id", ","))
            lbl_mensaje.Text = equ_equipos.f_str_actualizarXatributo(int_idEquipo, a_int_idAtributo, web.f_str_empresaActual("cat_catalogo"), web.f_str_licencia(True))
        End If
    End Sub
End Class
