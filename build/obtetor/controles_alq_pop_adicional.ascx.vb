Partial Class controles_alq_pop_adicional
    Inherits Componente

    ''' <summary>
    ''' Retorna el objeto de Perfil del usuario
    ''' </summary>
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    ''' <summary>
    ''' Retorna el comportamiento de la aplicación
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Establece el id del documento
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
        ' The parameter is parsed as the item line id, so it must be integer text; CInt throws
        ' otherwise. Labels and key filters are set before the values are loaded.
        s_cargarAdicional(CInt(p_str))
    End Sub

    ''' <summary>
    ''' Inicializar propiedades y eventos de los controles
    ''' </summary>
    Private Sub s_inicializarControles()
        lbl_cantidad.Text = samcore.Aplicacion.f_str_textoRecurso("res_etiquetas_alq", "cantidad")
        lbl_descuento.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_porcdto")
        lbl_iva.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_porciva")
        lbl_item.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_itemdocumento")
        lbl_detalle.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_detalle")
        lbl_valor.Text = samcore.Aplicacion.f_str_textoRecurso("res_metadata", "doc_itemdocumento_valorunitarioplaneado")
        ' The key filter accepts the current culture's currency decimal separator, so typed
        ' decimals follow the same format as the loaded values.
        txt_cantidad.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
        txt_descuento.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');"
    End Sub

    ''' <summary>
    ''' Carga el item que se va a editar
    ''' </summary>
    Private Sub s_cargarAdicional(ByVal p_int_item As Integer)
        Dim l_doc_item As New capadatos.samm_datos.doc_itemDocumento(p_int_item, -1)
        ' Numeric values become text through implicit conversion, which formats with the current
        ' culture, matching the separator allowed at 173.
        txt_cantidad.Text = l_doc_item.a_dbl_cantidadPlaneado
        txt_descuento.Text = l_doc_item.a_dbl_porcdto
        txt_iva.Text = l_doc_item.a_dbl_porciva
        txt_item.Text = l_doc_item.a_str_itemDocumento
        txt_valor.Text = l_doc_item.a_dbl_valorUnitarioPlaneado
        txt_detalle.Text = l_doc_item.a_str_detalle
        ' The click handler reads the line id back from here, so this is what ties the saved
        ' values to the loaded line.
        btn_editar.CommandArgument = p_int_item
    End Sub

    ''' <summary>
    ''' Evento que sucede cuando se aprieta el botón de Actualizar
    ''' </summary>
    Protected Sub btn_editar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_editar.Click
        Dim l_fab As samcore.IConfiguracion = samcore.FabricaConfiguracion.f_obj_obtenerconfiguracion()
        ' Values are passed as raw text, not parsed or checked here, together with the current
        ' user's id.
        Dim l_str_error As String = l_fab.f_str_editarAdicional(btn_editar.CommandArgument, txt_item.Text, txt_detalle.Text, _
                                    txt_valor.Text, txt_cantidad.Text, txt_descuento.Text, _
                                    txt_iva.Text, samm_web.web.f_int_usuarioActual())
        If Not String.IsNullOrEmpty(l_str_error) Then
            Throw New System.ApplicationException(l_str_error)
        End If
        ' Raised only after a successful save, so the host reloads the line list with the new values.
        MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("cargarAdicional", ""))
    End Sub

End Class
