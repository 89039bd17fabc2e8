' Mobile page that registers a new piece of equipment for the client of the work order whose
' number arrives in the query string "id". On first load it labels the form, shows the client's
' name and limits the branch lookup to that client's branches. On save it validates the form and
' the serial, inserts the equipment and, for models that track hours, records the first meter
' reading. It can also copy the contact details and new equipment onto the work order before
' returning to that order's page.
Imports System.Web.UI
Imports capadatos
Imports samm_web.web
Imports obtetor

Partial Public Class mob_app_nuevoEquipo
    Inherits FormularioMobile

#Region "Procedimientos Generales"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                ' The work order is loaded only to find its client, whose id then drives both the
                ' displayed name and the branch filter below.
                Dim objOT As New samm_datos.doc_documento_ot(CInt(Request.QueryString("id")), -1)
                Dim objCliente As New samm_datos.ter_tercero(objOT.a_int_id_tercero_cliente, -1)
                lbl_tercero.Text = objCliente.a_str_tercero

                ' Inside this branch the id is non-empty, so the checkbox offering to update the
                ' order is always shown here.
                chb_uptot.Visible = Not (Request.QueryString("id") = "")

                ' Restricting the branch lookup to the order's client means any branch picked on
                ' save belongs to the same client that becomes the equipment's owner.
                bus_sucursal.a_str_filtro = "id_tercero=" & CStr(objOT.a_int_id_tercero_cliente)

                bus_sucursal.s_enlazar(0)
                bus_modelo.s_enlazar(0)
            End If
            vsm_cat.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")
        End If
    End Sub

    Sub s_inicializarControles()
        lbl_terCliente.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_sucursal.Text = Resources.res_metadata.ter_sucursal_sucursal
        lbl_modelo.Text = Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo
        lbl_serial.Text = Resources.res_metadata.equ_equipo_equipo_serial
        lbl_codigo.Text = Resources.res_metadata.equ_equipo_equipo_codigo
        lbl_terContacto.Text = Resources.res_metadata.ter_contacto_contacto
        lbl_terTelefono.Text = Resources.res_metadata.equ_equipo_telefonocontacto
        lbl_terDireccion.Text = Resources.res_metadata.equ_equipo_ubicacion
        lbl_terObservaciones.Text = Resources.res_metadata.equ_equipo_observaciones
        lbl_horometro.Text = Resources.res_metadata.equ_equipo_horometroactual
        lbl_fecha.Text = Resources.res_metadata.equ_trazabilidad_fecha_ff

        chb_uptot.Checked = True
        chb_uptot.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "actualizaOT")

        btnCrear.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "guardar")
    End Sub

    Protected Sub btnCrear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCrear.Click
        s_crearEquipo()
    End Sub

    ''' <summary>
    ''' Checks every required field without stopping at the first failure and returns False if any
    ''' is missing.
    ''' </summary>
    Private Function f_bol_validarControlesObligatorios() As Boolean
        Dim bol_resultado As Boolean = True
        If bus_sucursal.a_str_seleccion = "" Then
            bol_resultado = False
        End If
        If bus_modelo.a_str_seleccion = "" Then
            bol_resultado = False
        Else
            ' Meter value and reading date are required only when the selected model tracks hours.
            ' A model that does not needs neither, and a blank model skips this check.
            If samm_logica.Equipo.f_bol_manejaHorometro(CInt(bus_modelo.a_str_seleccion)) Then
                If Not IsNumeric(txt_horometro.Text) Then
                    bol_resultado = False
                End If
                If Not IsDate(fecha_mobile1.a_dat_fecha) Then
                    bol_resultado = False
                End If
            End If
        End If
        If txt_serial.Text = "" Then
            bol_resultado = False
        End If
        If txt_direccion.Text = "" Then
            bol_resultado = False
        End If
        Return bol_resultado
    End Function

    Private Sub s_crearEquipo()
        If Not f_bol_validarControlesObligatorios() Then
            lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "faltanDatos")
        Else
            lbl_mensaje.Text = ""

            Dim objEquipo As samm_datos.equ_equipo
            Dim bol_manejaHorometro As Boolean
            Dim objOT As samm_datos.doc_documento_ot
            Dim str_error As String = ""

            objEquipo = New samm_datos.equ_equipo(f_int_usuarioActual())
            ' The order is reloaded from the query string, so saving assumes the page was opened
            ' with a numeric id.
            objOT = New samm_datos.doc_documento_ot(CInt(Request.QueryString("id")), -1)

            objEquipo.a_dat_fechaPuestaMarcha_fh = Now

            bol_manejaHorometro = samm_logica.Equipo.f_bol_manejaHorometro(CInt(bus_modelo.a_str_seleccion))

            If bol_manejaHorometro Then
                objEquipo.a_dat_ultimaLectura_fh = fecha_mobile1.a_dat_fecha
                objEquipo.a_dbl_horometroActual = CDbl(txt_horometro.Text)
            End If

            objEquipo.a_int_id_catalogo_equipo = CInt(bus_modelo.a_str_seleccion)
            objEquipo.a_int_id_sucursal = CInt(bus_sucursal.a_str_seleccion)
            objEquipo.a_int_id_tercero = objOT.a_int_id_tercero_cliente

            objEquipo.a_str_equipo = txt_serial.Text
            objEquipo.a_str_equipo_codigo = txt_codigo.Text

            ' Zero is passed as the equipment id because the record does not exist yet. A
            ' non-empty result appends the message and leaves before anything is written.
            Dim str_errorSerial As String = samm_logica.Equipo.f_str_validarSerial(0, txt_serial.Text, f_str_empresaActual("equ_equipo"))
            If str_errorSerial = "" Then
                objEquipo.a_str_equipo_serial = txt_serial.Text
                lbl_mensaje.Text &= ""
            Else
                lbl_mensaje.Text &= Resources.res_mensajes.serialNoValido & ":<br/> " & str_errorSerial
                Exit Sub
            End If

            objEquipo.a_str_nombreContacto = txt_contacto.Text
            objEquipo.a_str_observaciones = txt_observaciones.Text
            objEquipo.a_str_telefonoContacto = txt_telefono.Text
            objEquipo.a_str_ubicacion = txt_direccion.Text

            ' Error texts from the insert, the meter update and the order update are concatenated,
            ' so an empty string means every step returned no error. Later steps still run after
            ' an earlier one reports one, and they read objEquipo.a_int_id after this insert.
            str_error = objEquipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("equ_equipo"), Nothing)

            If bol_manejaHorometro Then
                str_error &= samm_logica.Equipo.f_str_actualizarHorometro(objEquipo.a_int_id, 0, objEquipo.a_dbl_horometroActual, objEquipo.a_dat_ultimaLectura_fh, f_int_usuarioActual())
            End If

            ' Both conditions are evaluated because the operator is And. The order is linked to
            ' the new equipment only when the box is both ticked and visible.
            If chb_uptot.Checked And chb_uptot.Visible Then
                objOT.a_str_contacto = txt_contacto.Text
                objOT.a_str_telefono = txt_telefono.Text
                objOT.a_str_direccionUbicacion = txt_direccion.Text
                objOT.a_int_id_equipo = objEquipo.a_int_id
                str_error &= objOT.f_strActualizar(Nothing)
            End If

            ' Only a fully error-free save leaves the page. Otherwise the combined errors are
            ' shown and the form keeps its values.
            If str_error = "" Then
                Response.Redirect("../srv/OT.aspx?id=" & CStr(objOT.a_int_id))
            Else
                lbl_mensaje.Text = Resources.res_mensajes.errorGuardar & " : " & str_error
            End If
        End If
    End Sub

#End Region

End Class
