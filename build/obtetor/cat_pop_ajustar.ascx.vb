Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web
Imports System.Web.UI.WebControls
Imports System.Globalization

Partial Class controles_cat_pop_ajustar
    Inherits Componente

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

    ''' <summary>
    ''' Runs the base handling first, then stores the parameter as the record id; the id must be set
    ''' before initialization because every query in it filters on a_int_idRegistro.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'Id del tempario
        a_int_idRegistro = p_str

        s_inicializarControles()
    End Sub

    Private Sub s_inicializarControles()
        ' Reads the stored tropicalization percentage of this record into a Double. Rows(0)
        ' expects the query to return a row, so an id with no matching record fails here.
        Dim dblPorcTropicalizado As Double = cat_catalogo_tempario.f_dttcat_catalogo_temparios("id=" & a_int_idRegistro, "", "porcTropicalizacion as Cantidad", web.f_str_empresaActual).Rows(0)("Cantidad")

        txt_porcTropicalizacion.Text = dblPorcTropicalizado

        ' The client keypress filter gets the current culture's decimal separator, so typed
        ' decimals match the culture that later converts this text to Double.
        txt_porcTropicalizacion.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"

        ' The radio list switches on the client between the percentage table and the history
        ' table; the history table starts hidden.
        rbl_tempario.Attributes.Item("onclick") = "javascript:mostrarTablaPorc('" & rbl_tempario.ClientID & "','" & tbl_porc.ClientID & "','" & tbl_historico.ClientID & "')"
        tbl_historico.Style.Item("display") = "none"

        ' The history date range defaults to the year before the current moment.
        DirectCast(fec_fecha1, samm_controles.fechaAvanzada).FechaSeleccionada = Now.AddYears(-1)
        DirectCast(fec_fecha2, samm_controles.fechaAvanzada).FechaSeleccionada = Now
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' An empty message means success; any returned text is shown to the user and stops the
        ' record update and the accept event.
        lbl_mensaje.Text = Catalogo.f_str_tropicalizarPorPorcentaje(a_int_idRegistro, web.f_int_usuarioActual, txt_porcTropicalizacion.Text, web.f_str_empresaActual("cat_detalleTempario"))

        If lbl_mensaje.Text = "" Then
            Dim tempario As New cat_catalogo_tempario(a_int_idRegistro, web.f_int_usuarioActual)

            ' The implicit text-to-Double conversion uses the current culture, the same one the
            ' keypress filter was given.
            tempario.a_dbl_porcTropicalizacion = txt_porcTropicalizacion.Text
            tempario.f_strActualizar(Nothing)
            MyBase.OnAceptar(Me, New CommandEventArgs("Tropicalizar", a_int_idRegistro))
        End If

    End Sub

    Protected Sub bti_aceptarH_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptarH.Click
        ' The history path passes the date range and company-specific table names, and only raises
        ' the accept event on an empty message; unlike the percentage path, it does not update the
        ' record's percentage here.
        lbl_mensaje.Text = Catalogo.f_str_tropicalizarPorHistorico(a_int_idRegistro, web.f_int_usuarioActual, web.f_str_empresaActual("doc_itemDocumento"), web.f_str_empresaActual("doc_estadoTipoDocumento"), web.f_str_empresaActual("cat_detalleTempario"), DirectCast(fec_fecha1, samm_controles.fechaAvanzada).FechaSeleccionada, DirectCast(fec_fecha2, samm_controles.fechaAvanzada).FechaSeleccionada)
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New CommandEventArgs("Tropicalizar", a_int_idRegistro))
        End If

    End Sub


End Class
