' Shows and saves one free-text observation that links a work-order document to a technical
' report. s_enlazar takes the work-order id and reads the first stored observation row for that
' order and the current a_int_reporte. It loads the row's text and id into the control, then
' enables or locks editing according to the user's reporting permission. The save button writes
' the text back, inserting or updating depending on whether an observation id is held. All state
' lives in ViewState across postbacks, so a_int_reporte must be set before s_enlazar runs.
Imports samm_web

Partial Class controles_ort_ort_reporteTecnico_equipo
    Inherits samm_controles.Componente

    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected Shadows ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property
#Region "PROPIEDADES"
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' ViewState returns Nothing for an unset key, and the implicit conversion to Integer
            ' turns that into 0.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' ID DE LA OBSERVACION DEL REPORTE DE DOCUMENTO
    ''' </summary>
    Public Property m_int_observacion() As Integer
        Get
            Return ViewState("m_int_observacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_observacion") = value
        End Set
    End Property

    Private Property m_obj_reporte() As capadatos.samm_datos.ort_reporteTecnico_ot
        Get
            ' Values kept in ViewState must be serializable to survive the postback.
            Return ViewState("m_obj_reporte")
        End Get
        Set(ByVal value As capadatos.samm_datos.ort_reporteTecnico_ot)
            ViewState("m_obj_reporte") = value
        End Set
    End Property

    ''' <summary>
    ''' CONTIENE EL ID DEL REPORTE ACTUAL
    ''' </summary>
    Public Property a_int_reporte() As Integer
        Get
            ' An unset report id reads as 0, which s_cambiarestadoControlesObservacion treats as
            ' no report.
            Return ViewState("a_int_reporte")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_reporte") = value
        End Set
    End Property

    Private Property a_int_idOt() As Integer
        Get
            ' Set by s_enlazar and read again on the save postback, so the observation is attached
            ' to the same order that was bound.
            Return ViewState("a_int_idOt")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idOt") = value
        End Set
    End Property
#End Region

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Me.a_int_idOt = p_id
        ' The filter combines the report id and the order id, and "top 1" takes only the first
        ' matching row.
        Dim dtt As DataTable = capadatos.samm_datos.ort_reporteTecnico_ot.f_dttort_reporteTecnico_otes("id_reporteTecnico=" & Me.a_int_reporte & " and [id_documento.ot]=" & p_id, "", "top 1 id,[id_documento.ot] as id_ot,id_reporteTecnico,observaciones", "")
        ' With no match, the text and id are reset, so a later save inserts instead of updating an
        ' observation from a previous binding.
        If dtt.Rows.Count > 0 Then
            Me.txt_observaciones.Texto = dtt.Rows(0)("observaciones")
            Me.m_int_observacion = CInt(dtt.Rows(0)("id"))
        Else
            Me.txt_observaciones.Texto = ""
            Me.m_int_observacion = 0
        End If

        Dim seg As New samm_logica.Seguridad
        seg.s_setPermisos(web.f_str_rolActual)

        Me.lbl_observaciones.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "observaciones")

        Dim ort As capadatos.samm_datos.ort_reporteTecnico_ot = Nothing
        dtt = Nothing
        Dim str As String = ""
        'Si tenemos un id de observacion procedemos a recuperar el objeto
        If Me.m_int_observacion > 0 Then
            ort = New capadatos.samm_datos.ort_reporteTecnico_ot(Me.m_int_observacion, web.f_int_usuarioActual)
        End If
        ' Runs after the observation is loaded, so the permission result overrides the control
        ' state on every bind.
        s_cambiarestadoControlesObservacion()
    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiGuardar.Click
        Me.s_guardarObservacion()
    End Sub

    ''' <summary>
    ''' GUARDA LA OBSERVACION
    ''' </summary>
    Protected Sub s_guardarObservacion()
        Dim ort As capadatos.samm_datos.ort_reporteTecnico_ot
        Dim str As String = ""

        ' An existing id loads the stored record before its fields are overwritten; otherwise a
        ' new object is built with only the current user.
        If Me.m_int_observacion > 0 Then
            ort = New capadatos.samm_datos.ort_reporteTecnico_ot(Me.m_int_observacion, web.f_int_usuarioActual)
        Else
            ort = New capadatos.samm_datos.ort_reporteTecnico_ot(web.f_int_usuarioActual)
        End If

        ort.a_bol_active = True
        ort.a_int_id_documento_ot = Me.a_int_idOt
        ort.a_int_id_reporteTecnico = Me.a_int_reporte
        ort.a_str_observaciones = Me.txt_observaciones.Texto

        ' An id of 0 means nothing is stored yet. After the insert, the new id is kept in
        ' ViewState so the next click updates the same row.
        If Me.m_int_observacion = 0 Or Me.m_int_observacion = 0 Then
            str = ort.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            Me.m_int_observacion = ort.a_int_id
        Else
            ort.a_int_id = Me.m_int_observacion
            str = ort.f_strActualizar(Nothing)
        End If
        ' Shows the message string returned by the insert or update call.
        Me.Label9.Text = str
    End Sub

    Private Sub s_cambiarestadoControlesObservacion()
        ' With report id 0, the button and text box keep whatever state they already had.
        If Me.a_int_reporte > 0 Then
            ' One flag drives both controls: when reporting is allowed, saving is enabled and the
            ' text box is editable, and when it is not, both are locked.
            Dim estado As Boolean = samm_logica.Reporte.f_bol_puedereportar(Me.a_int_reporte, web.f_int_usuarioActual, web.f_str_empresaActual)
            Me.btiGuardar.Enabled = estado
            Me.txt_observaciones.a_bol_deshabilitar = Not estado
        End If
    End Sub
End Class
