Imports samm_controles
Imports samm_logica
Imports capadatos

Namespace Global.samm_web

    ''' <summary>
    ''' La página de un documento (forms/doc/&lt;tabla&gt;.aspx: doc_documento_ot, doc_documento_solicitud, doc_documento,
    ''' doc_documento_salida): la página de tabla con el formulario del documento, más lo que le piden sus formularios: el
    ''' tipo de documento de la página, el prefijo del subtipo elegido y las acciones al crear un documento.
    ''' </summary>
    Public Class FormularioDocumento
        Inherits frm_tabla

        ''' <summary>El tipo de documento de la página: el de doc_tipoDocumento cuyo código es la tabla (0 en doc_documento).</summary>
        Public ReadOnly Property tipoDocumento As Integer
            Get
                Dim l_dtt As DataTable = Idae.f_dtt_consultar("select id from doc_tipoDocumento where tipoDocumento_codigo = @p0 and active = 1", IO.Path.GetFileNameWithoutExtension(Request.Path))
                Return If(l_dtt.Rows.Count = 0, 0, CInt(l_dtt.Rows(0)(0)))
            End Get
        End Property

        ''' <summary>La barra de herramientas muestra la historia de estados del documento elegido y su botón de cambiar estado.</summary>
        Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreRender
            If barraHerramientas.a_int_idDocumento <> a_int_idRegistroSeleccionado Then
                barraHerramientas.a_int_idDocumento = a_int_idRegistroSeleccionado
                barraHerramientas.s_enlazar(True)
            End If
        End Sub

        ''' <summary>
        ''' Pone en la caja el prefijo del subtipo elegido. p_bol_conservar deja el que ya tiene la caja (un documento
        ''' guardado conserva el suyo); p_bol_bloquear no deja cambiarlo.
        ''' </summary>
        Public Sub s_setPrefijo(ByVal p_bus_subtipo As busquedaAvanzada, ByVal p_txt_prefijo As TextBox, ByVal p_bol_conservar As Boolean, ByVal p_bol_bloquear As Boolean)
            If Not (p_bol_conservar AndAlso p_txt_prefijo.Text <> "") Then
                p_txt_prefijo.Text = If(p_bus_subtipo.ValorSeleccionado > 0, New samm_datos.doc_subtipoDocumento(p_bus_subtipo.ValorSeleccionado, -1).a_str_prefijo, "")
            End If
            p_txt_prefijo.Enabled = Not p_bol_bloquear
        End Sub

        ''' <summary>
        ''' Lo que sigue a insertar un documento en su página (el insert ya le dio estado e historia): su número por prefijo
        ''' (p_int_numero), y los ítems del documento duplicado o, si el flujo lo pide, los del documento padre; "" o el error.
        ''' </summary>
        Public Shared Function f_str_accionesAlCrearDocumento(ByVal p_int_idDuplicar As Integer, ByVal p_int_idDocumento As Integer, ByRef p_int_numero As Integer) As String
            Dim l_str As String = Documento.f_str_numerarDocumento(p_int_idDocumento, p_int_numero, web.f_str_empresaActual())
            If l_str <> "" Then Return l_str
            Dim l_obj As New samm_datos.doc_documento(p_int_idDocumento, web.f_int_usuarioActual)
            If p_int_idDuplicar > 0 Then
                l_str = Documento.f_str_copiarItems(p_int_idDuplicar, p_int_idDocumento, web.f_int_usuarioActual)
            ElseIf l_obj.a_int_id_documento > 0 Then
                Dim l_obj_padre As New samm_datos.doc_documento(l_obj.a_int_id_documento, -1)
                If Documento.f_int_validaReplicarItemsEnFlujoDocumento(l_obj_padre.a_int_id_subtipoDocumento, l_obj_padre.a_int_id_estadoTipoDocumento, l_obj.a_int_id_subtipoDocumento, web.f_str_empresaActual) = enu_replicarItems.todos Then
                    l_str = Documento.f_str_copiarItems(l_obj.a_int_id_documento, p_int_idDocumento, web.f_int_usuarioActual)
                End If
            End If
            Return l_str
        End Function
    End Class

End Namespace
