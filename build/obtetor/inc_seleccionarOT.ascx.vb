' A search box shows the chosen OT document as a prefix-number link, and choosing a value in it
' raises this control's seleccionar event with the id. Two image buttons open the shared popup
' with different search controls. When the popup is accepted, the filter string it returns becomes
' a temporary filter on the search box, which is rebound and searched again. On every load, the
' lookup pieces are hidden for client or provider profiles and shown for all others.
Imports samm_web.web
Imports samm_controles
Imports samm_web.web.constantes

Partial Class controles_ort_inc_seleccionarOT
    Inherits samm_web.web.Componente

#Region "propiedades"
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "metodos"

    ''' <summary>
    ''' The getter reads the search box directly. The label and link match it only when the value is
    ''' written through this setter.
    ''' </summary>
    Public Property a_int_idOt() As Integer
        Get
            Return bus_ot.ValorSeleccionado
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                ' Loads the document with -1 as its second argument. The label joins its prefix
                ' and number, so prefix "A" with number 15 shows "A-15".
                Dim ord_ordenTrabajo As New capadatos.samm_datos.doc_documento_ot(value, -1)
                hpl_numOT.Text = ord_ordenTrabajo.a_str_prefijo & "-" & ord_ordenTrabajo.a_int_documento_numero
                hpl_numOT.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & value
                bus_ot.ValorSeleccionado = value
            Else
                hpl_numOT.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramar")
                hpl_numOT.NavigateUrl = ""
                bus_ot.ValorSeleccionado = 0
            End If
        End Set
    End Property
#End Region

#Region "eventos"
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
    End Sub

    Public Event seleccionar As EventHandler

    Protected Sub bus_ot_seleccionar(sender As Object, e As System.EventArgs) Handles bus_ot.seleccionar
        ' A selection of 0 raises nothing. The CommandArgument holds the id read back through
        ' a_int_idOt.
        If bus_ot.ValorSeleccionado > 0 Then
            RaiseEvent seleccionar(Me, New System.Web.UI.WebControls.CommandEventArgs("sel_ot", a_int_idOt))
        End If
    End Sub

    Protected Sub bti_buscarOT_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_buscarOT.Click
        pop.a_str_titulo = Resources.res_etiquetas_doc.pop_busquedaOt
        pop.a_bol_mostrarSAMM = False
        pop.a_str_parametro = "pop_busquedaOt|1"
        pop.a_str_control = "ort/pop_busquedaOtReportar.ascx"
        pop.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' The filter must be set before rebinding, and the search runs after rebinding, so the new
    ''' filter applies.
    ''' </summary>
    Public Sub s_ejecutarFiltroOT(ByVal p_str_filtro As String)
        bus_ot.a_str_filtroTemporal = p_str_filtro
        bus_ot.s_enlazar()
        bus_ot.s_clickBusqueda()
    End Sub

#End Region

    ''' <summary>
    ''' The cast assumes the popup sends CommandEventArgs. The programación search control sends
    ''' ("filtroAvanzado", filter), so its CommandArgument is the filter text.
    ''' </summary>
    Protected Sub pop_aceptar(sender As Object, e As System.EventArgs) Handles pop.aceptar
        s_ejecutarFiltroOT(CStr(CType(e, System.Web.UI.WebControls.CommandEventArgs).CommandArgument))
    End Sub

    ''' <summary>
    ''' a_bol_mostrarSAMM and a_str_parametro are not set here, so they keep whatever the popup
    ''' already holds.
    ''' </summary>
    Protected Sub imb_busquedaOT_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imb_busquedaOT.Click
        pop.a_str_control = "ort/pop_busquedaOtProgramacion.ascx"
        pop.a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_busquedaOt")
        pop.a_bol_visible = True
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        With New capadatos.samm_datos.seg_perfil(CInt(samm_web.web.f_str_rolActual()), samm_web.web.f_int_usuarioActual)
            ' Both branches set every piece explicitly, so visibility follows the current role and
            ' user on each request.
            If .a_bol_paraCliente Or .a_bol_paraProveedor Then
                lbl_ot.Visible = False
                bus_ot.Visible = False
                bti_buscarOT.Visible = False
                hpl_numOT.Visible = False
            Else
                lbl_ot.Visible = True
                bus_ot.Visible = True
                bti_buscarOT.Visible = True
                hpl_numOT.Visible = True
            End If
        End With
    End Sub
End Class
