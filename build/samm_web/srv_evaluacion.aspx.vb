' Reads two encrypted query string values, "d" for a document id and "e" for an evaluation id, and
' decrypts them during Init. It then checks that an active document with that id exists, and that
' the evaluation has active questions or is "0". On the first request it binds the evaluacionOT
' control and fills infPrincipal with an HTML summary that f_tbl_Informacion builds from the
' document, its branch, its equipment and its client. The document id is kept in ViewState through
' a_int_idRegistroSeleccionado, which s_llenarInformacion and f_tbl_Informacion read. Any failed
' check shows a resource message in lbl_mensaje and hides both controls.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class srv_evaluacion
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Declaraciones"
    ''' <summary>
    ''' Raw query string values and their decrypted text; "OT" holds the document id and "Eval"
    ''' holds the evaluation id.
    ''' </summary>
    Private m_str_textoEncriptadoOT As String
    Private m_str_textoDesencriptadoOT As String
    Private m_str_textoEncriptadoEval As String
    Private m_str_textoDesencriptadoEval As String
    ''' <summary>
    ''' Obtained from the factory when the page object is built; Page_Init asks the factory again if
    ''' this is still Nothing.
    ''' </summary>
    Dim t_obj_criptografia As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
#End Region

    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' ViewState returns Object and it is converted to Integer here; a missing key gives
            ' Nothing, which converts to 0.
            a_int_idRegistroSeleccionado = Me.ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property
    ''' <summary>
    ''' Every later step depends on these checks, so control binding and summary filling only happen
    ''' after both query values decrypt and the document lookups pass.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If t_obj_criptografia Is Nothing Then
            t_obj_criptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
        End If

        ' Request.QueryString returns Nothing when the key is absent; that value still goes
        ' through s_validarEncriptado.
        m_str_textoEncriptadoOT = Request.QueryString("d")
        m_str_textoEncriptadoEval = Request.QueryString("e")

        'VALIDACIÓN COMPATIBILIDAD CON CADENA DE TEXTO ENCRIPTDO
        If s_validarEncriptado(m_str_textoEncriptadoOT) And s_validarEncriptado(m_str_textoEncriptadoEval) Then
            ' The condition above uses And, not AndAlso, so both values were already decrypted
            ' once for validation, and each is decrypted again here to keep the text.
            m_str_textoDesencriptadoOT = t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoOT, "")
            ' The decrypted string is converted to Integer on assignment, so "12" becomes 12,
            ' while text that is not numeric makes this conversion throw.
            Me.a_int_idRegistroSeleccionado = m_str_textoDesencriptadoOT
            m_str_textoDesencriptadoEval = t_obj_criptografia.f_str_decriptar(m_str_textoEncriptadoEval, "")

            'VALIDACIÓN DE EXISTENCIA REAL EN ARTICULO Y EVALUACION
            Dim t_dt_OT As DataTable
            ' The filter is built by concatenating the Integer id, so only digits reach the
            ' condition; the last argument names the current company's document table through
            ' web.f_str_empresaActual.
            t_dt_OT = capadatos.samm_datos.doc_documento.f_dttdoc_documentos("active=1 and id=" & Me.a_int_idRegistroSeleccionado, "", "id", web.f_str_empresaActual("doc_documento"))
            Dim t_int_idEvaluacion As Integer
            ' TryParse leaves 0 when the text is not numeric, so a bad evaluation value queries
            ' id_evaluacion=0.
            Integer.TryParse(m_str_textoDesencriptadoEval, t_int_idEvaluacion)
            Dim t_dt_Evaluacion As DataTable
            ' Only active questions count; an evaluation whose questions are all inactive returns
            ' no rows.
            t_dt_Evaluacion = capadatos.samm_datos.doc_pregunta.f_dttdoc_preguntas("activa=1 and id_evaluacion=" & t_int_idEvaluacion, "", "id", web.f_str_empresaActual("doc_pregunta"))


            ' The evaluation passes either with active questions or when its decrypted text is
            ' exactly "0". For example, "0" with no question rows passes, but "00" parses to 0 and
            ' still fails unless rows exist, because the second test compares the string.
            If t_dt_OT.Rows.Count > 0 And (t_dt_Evaluacion.Rows.Count > 0 Or m_str_textoDesencriptadoEval = "0") Then

                'INICIO VALIDACION GENERACION INMEDIATA DE DOCUMENTO
                If Not IsPostBack Then
                    ' Runs only on the first request; postbacks rely on the control's own state.
                    ' Both properties are set before s_enlazar is called with the document id, and
                    ' a_int_ValorSeleccionado receives the decrypted string converted implicitly.
                    evaluacionOT.a_int_encuestaUnica = 1
                    evaluacionOT.a_int_ValorSeleccionado = m_str_textoDesencriptadoEval
                    evaluacionOT.s_enlazar(Me.a_int_idRegistroSeleccionado)
                    s_llenarInformacion()
                End If
                'FIN VALIDACION GENERACION INMEDIATA DE DOCUMENTO

            Else
                ' Reached when the URL decrypted but the document or evaluation lookup failed.
                Me.lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "errorParametros")
                Me.evaluacionOT.Visible = False
                Me.infPrincipal.Visible = False
            End If


        Else
            ' Reached when either query value could not be decrypted.
            Me.lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "errorUrl")
            Me.evaluacionOT.Visible = False
            Me.infPrincipal.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Points infPrincipal at the selected doc_documento row for public display. a_str_tabla and
    ''' a_int_id are set before s_eligeTabla is called, and the HTML text is assigned last.
    ''' </summary>
    Sub s_llenarInformacion()

        Me.infPrincipal.a_bool_esPublica = True
        Me.infPrincipal.a_str_tabla = "doc_documento"
        Me.infPrincipal.a_int_id = Me.a_int_idRegistroSeleccionado
        Me.infPrincipal.s_eligeTabla()
        ' The summary table is rendered to plain HTML text rather than added as a live control.
        Me.infPrincipal.a_str_textoHtml = web.f_str_controlToHtmlPlano(Me.f_tbl_Informacion(), False)
    End Sub
    ''' <summary>
    ''' Builds a table with one row and two cells. The first cell holds document, client and branch;
    ''' the second holds equipment and date; each field is a label over its value.
    ''' </summary>
    Function f_tbl_Informacion() As WebControls.Table
        Dim t_tbl_tabla As New System.Web.UI.WebControls.Table
        Dim t_tbl_fila As New System.Web.UI.WebControls.TableRow
        Dim t_tbl_celda As New System.Web.UI.WebControls.TableCell
        Dim t_tbl_celda1 As New System.Web.UI.WebControls.TableCell
        Dim t_etq_textoInicio, t_etq_texto As WebControls.Label

        Dim t_samm_objeto As capadatos.samm_datos.doc_documento
        Dim t_samm_cliente As capadatos.samm_datos.ter_tercero
        Dim t_samm_sucursal As capadatos.samm_datos.ter_sucursal
        Dim t_samm_equipo As capadatos.samm_datos.equ_equipo


            ' Loads the base document first, because its type decides which type-specific record
            ' supplies the branch, equipment and client ids.
            t_samm_objeto = New capadatos.samm_datos.doc_documento(Me.a_int_idRegistroSeleccionado, 1)

            ' Each type from 0 to 9 has a branch. A type without a branch, equipment or client
            ' link passes -1 for that lookup, so every variable is assigned for these ten types.
            If t_samm_objeto.a_int_id_tipodocumento = 1 Then

            'SOLICITUD DE INTERVENTORIA
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_solicitud(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(t_samm_objetoTipo.a_int_id_equipo, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 2 Then
            'ORDEN DE TRABAJO
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_ot(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(t_samm_objetoTipo.a_int_id_equipo, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 9 Then
            'ACTA DE ALQUILER
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_alquiler(Me.a_int_idRegistroSeleccionado, 1)
                ' For rental records all three lookups use -1, so none of them takes an id from
                ' the rental record.
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(-1, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(-1, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 4 Then
            'COTIZACION
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_cotizacion(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(t_samm_objetoTipo.a_int_id_equipo, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 5 Then
            'ENTRADA DE ALMACEN
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_entrada(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 0 Then
            'GASTO
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_gasto(Me.a_int_idRegistroSeleccionado, 1)
                ' Expense records link only a client; branch and equipment use -1.
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(-1, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 7 Then
            'ORDEN DE COMPRA
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_ordenCompra(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 3 Then
            'REQUISICION
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_requisicion(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 6 Then
            'SALIDA
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_salida(Me.a_int_idRegistroSeleccionado, 1)
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(t_samm_objetoTipo.a_int_id_sucursal, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            ElseIf t_samm_objeto.a_int_id_tipodocumento = 8 Then
            'TRASLADO
                Dim t_samm_objetoTipo As New capadatos.samm_datos.doc_documento_traslado(Me.a_int_idRegistroSeleccionado, 1)
                ' Transfers link only a client; branch and equipment use -1.
                t_samm_sucursal = New capadatos.samm_datos.ter_sucursal(-1, 1)
                t_samm_equipo = New capadatos.samm_datos.equ_equipo(-1, 1)
                t_samm_cliente = New capadatos.samm_datos.ter_tercero(t_samm_objetoTipo.a_int_id_tercero_cliente, 1)

            End If

        'documento
        '********************************
        t_etq_texto = New WebControls.Label
        t_etq_textoInicio = New WebControls.Label

        t_etq_textoInicio.CssClass = "lbl_etiquetaInformacion"
        t_etq_texto.CssClass = "lbl_textoInformacion"

        t_etq_textoInicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_documento")
        ' Prefix and number are joined with " - ", so prefix "OT" and number 15 give "OT - 15".
        t_etq_texto.Text = "" & t_samm_objeto.a_str_prefijo & " - " & t_samm_objeto.a_int_documento_numero

        t_tbl_celda.Controls.Add(t_etq_textoInicio)
        ' Non-breaking spaces and a line break put the value under its label; the same separator
        ' also goes before each later label in the cell.
        t_tbl_celda.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda.Controls.Add(t_etq_texto)


        'cliente
        '********************************
        t_etq_texto = New WebControls.Label
        t_etq_textoInicio = New WebControls.Label

        t_etq_textoInicio.CssClass = "lbl_etiquetaInformacion"
        t_etq_texto.CssClass = "lbl_textoInformacion"

        t_etq_textoInicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_id_tercero_cliente")
        ' The leading and trailing empty strings force string concatenation even if the name is
        ' Nothing.
        t_etq_texto.Text = "" & t_samm_cliente.a_str_tercero & ""

        t_tbl_celda.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda.Controls.Add(t_etq_textoInicio)
        t_tbl_celda.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda.Controls.Add(t_etq_texto)


        'Dispositivo
        '********************************
        t_etq_texto = New WebControls.Label
        t_etq_textoInicio = New WebControls.Label

        t_etq_textoInicio.CssClass = "lbl_etiquetaInformacion"
        t_etq_texto.CssClass = "lbl_textoInformacion"

        ' The branch label reuses the resource key from the quotation table for every document
        ' type.
        t_etq_textoInicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_cotizacion_id_sucursal")
        ' Trailing spaces pad the value in the rendered HTML.
        t_etq_texto.Text = "" & t_samm_sucursal.a_str_sucursal & "        "

        t_tbl_celda.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda.Controls.Add(t_etq_textoInicio)
        t_tbl_celda.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda.Controls.Add(t_etq_texto)


        'serial
        '********************************
        t_etq_texto = New WebControls.Label
        t_etq_textoInicio = New WebControls.Label

        t_etq_textoInicio.CssClass = "lbl_etiquetaInformacion"
        t_etq_texto.CssClass = "lbl_textoInformacion"

        t_etq_textoInicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "cnt_contratoequipo_id_equipo")
        t_etq_texto.Text = "" & t_samm_equipo.a_str_equipo & "        "

        ' Equipment starts the second cell, so no separator goes before its label.
        t_tbl_celda1.Controls.Add(t_etq_textoInicio)
        t_tbl_celda1.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda1.Controls.Add(t_etq_texto)


        'fecha entrada
        '********************************
        t_etq_texto = New WebControls.Label
        t_etq_textoInicio = New WebControls.Label

        t_etq_textoInicio.CssClass = "lbl_etiquetaInformacion"
        t_etq_texto.CssClass = "lbl_textoInformacion"

        t_etq_textoInicio.Text = samcore.Aplicacion.f_str_textoRecurso("res_campoGrilla", "doc_documento_fecha_fh")
        ' The date is concatenated with its default string form, which follows the current
        ' culture.
        t_etq_texto.Text = "" & t_samm_objeto.a_dat_fecha_fh & "        "

        t_tbl_celda1.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda1.Controls.Add(t_etq_textoInicio)
        t_tbl_celda1.Controls.Add(New System.Web.UI.LiteralControl("&nbsp&nbsp<br/>"))
        t_tbl_celda1.Controls.Add(t_etq_texto)


        ' Cell order fixes the layout: document details on the left, equipment and date on the
        ' right.
        t_tbl_fila.Controls.Add(t_tbl_celda)
        t_tbl_fila.Controls.Add(t_tbl_celda1)
        t_tbl_tabla.Controls.Add(t_tbl_fila)

        Return t_tbl_tabla
    End Function


    ''' <summary>
    ''' Returns True only when decryption completes without an exception; the decrypted text is
    ''' discarded. A value that decrypts to non-numeric text still passes, so Page_Init's later
    ''' conversions and lookups must reject it.
    ''' </summary>
    Function s_validarEncriptado(ByVal text As String) As Boolean

        Try
            t_obj_criptografia.f_str_decriptar(text, "")
        Catch
            ' Any exception type counts as a failed check, whatever its cause.
            Return False

        End Try

        Return True

    End Function


End Class
