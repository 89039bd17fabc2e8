' Generates and stores a license serial and key for one license record, and lists configuration
' keys with ready-made update statements. s_establecerParametro takes the record id, shows the
' stored key and serial, and binds the repeater from f_dtt_keysXSerial. The accept button calls
' s_generarSerial, disables itself and raises OnAceptar with "actualizar". f_dtt_keysXSerial
' relies on f_str_hashDe, which loads and caches the stored key list on first use.
Imports samm_web, capadatos.samm_datos
Imports samcore
Imports samm_logica
Imports System.Data.Common
Imports System.Web.UI.WebControls

Public Class controles_lic_pop_GenerarSerial

    Inherits Componente

#Region "aaa_atributos y propiedades"

    ''' <summary>
    ''' The factory is called once for each control instance, and that instance serves all
    ''' encryption and hash comparisons here.
    ''' </summary>
    Private t_obj_criptografia As ICriptografia = FabricaCriptografia.f_obj_obtenerCriptografia

    ''' <summary>
    ''' Nothing means the list is not loaded yet; f_str_hashDe fills it on first use.
    ''' </summary>
    Private m_strV_keys As String(,) = Nothing

#End Region


#Region "aaa_componente_pub"
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        ' CInt throws if the parameter is not numeric, and then the controls are not initialised.
        a_int_idRegistro = CInt(p_str)
        s_inicializarControles()
    End Sub

#End Region

#Region "aaa_controles_al_pagina"

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

        s_generarSerial()

        'deshabilita
        bti_aceptar.Enabled = False
        m_bln_cerrarAlAceptar = False

        MyBase.OnAceptar(Me, New CommandEventArgs("actualizar", ""))

    End Sub

#End Region

#Region "aaa_propios"

    Public Sub s_inicializarControles()
        lbl_clave.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_clave")
        lbl_serial.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_serial")
        Dim lic_licencia As New lic_licencia(a_int_idRegistro, f_int_usuarioActual)
        txt_clave.Text = lic_licencia.a_str_clave
        txt_serial.Text = lic_licencia.a_str_serial

        ' The repeater is built from the stored serial, not from one generated in this request.
        rptDatos.DataSource = f_dtt_keysXSerial(lic_licencia.a_str_serial)
        rptDatos.DataBind()
    End Sub

    Public Sub s_generarSerial()
        Dim serial As String = ""
        ' A new random 10-character key is made on every call, so each generation changes both the
        ' key and the serial.
        Dim clave As String = Seguridad.f_str_GenerarClave(10)
        'recupera los parametros que son partes del serial
        Dim dtt As DataTable = capadatos.samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & a_int_idRegistro & " and active=1 and esParteSerial = 1", "", "id_parametro, valor,lic_parametro_parametro_codigo", f_str_empresaActual("lic_licencia_parametro"))

        'genera un serial con base en estos parametros
        If dtt.Rows.Count > 0 Then


            Dim vecValorSerial(dtt.Rows.Count - 1) As String
            Dim vecParametroSerial(dtt.Rows.Count - 1) As String
            Dim int As Integer
            For int = 0 To dtt.Rows.Count - 1

                vecValorSerial(int) = CStr(dtt.Rows(int).Item("valor"))
                vecParametroSerial(int) = CStr(dtt.Rows(int).Item("lic_parametro_parametro_codigo"))
            Next
            ' With values "5","X" and codes "A","B", the plain serial is "5|X;A|B". Order follows
            ' the query, which passes no sort.
            serial = Join(vecValorSerial, "|") & ";" & Join(vecParametroSerial, "|")

            ' The key generated above is the encryption key, and both are saved together below.
            serial = t_obj_criptografia.f_str_encriptarSerial(serial, clave)

            'para  actualziar se necesita un usuario
            Dim licencia As New capadatos.samm_datos.lic_licencia(f_int_usuarioActual)
            licencia.a_int_id = Me.a_int_idRegistro
            licencia.a_str_serial = serial
            licencia.a_str_clave = clave
            ' An empty result from f_strActualizar is read as success further down.
            Me.lbl_mensaje.Text = licencia.f_strActualizar(Nothing)
        Else
            ' With no active serial-part parameters nothing is saved, and the stored serial and
            ' key stay as they were.
            Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "noParametroEsParteSerial")
        End If

        If Me.lbl_mensaje.Text = "" Then
            Me.lbl_mensaje.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        End If
    End Sub

    ''' <summary>
    ''' Returns one row per enu_claveConfiguracion member, with its name in k. Columns v and
    ''' sentencia are filled only when an active parameter has that code. The statement text is
    ''' built but not run here.
    ''' </summary>
    Public Function f_dtt_keysXSerial(ByVal p_str_serial As String) As DataTable
        Dim dtt_retorno As DataTable = New DataTable
        Dim dtt_ids As DataTable = capadatos.samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & Me.a_int_idRegistro & " and active=1", "", "id_parametro, valor,lic_parametro_parametro_codigo", f_str_empresaActual("lic_licencia_parametro"))

        Dim dtrw_retorno As DataRow
        Dim dtrw_valor As DataRow()

        dtt_retorno.Columns.Add("k")
        dtt_retorno.Columns.Add("v")
        dtt_retorno.Columns.Add("sentencia")

        Dim enu_key As samcore.enu_claveConfiguracion
        For Each enu_key In [Enum].GetValues(enu_key.GetType)
            ' When several parameters share a code, only the first match is used.
            dtrw_valor = dtt_ids.Select("lic_parametro_parametro_codigo='" & enu_key.ToString & "'")

            dtrw_retorno = dtt_retorno.NewRow
            dtrw_retorno("k") = enu_key.ToString
            If dtrw_valor.Length > 0 Then
                dtrw_retorno("v") = dtrw_valor(0)("valor")
                ' The value is encrypted with the serial as its key. The where clause uses the
                ' stored key that f_str_hashDe matches, or an empty string if none matches.
                dtrw_retorno("sentencia") = "update _idae set fechamodificacion=getdate(),v='" & t_obj_criptografia.f_str_encriptar(dtrw_valor(0)("valor"), p_str_serial) & "' where k='" & f_str_hashDe(enu_key.ToString) & "'"
            End If

            dtt_retorno.Rows.Add(dtrw_retorno)
        Next

        Return dtt_retorno
    End Function

    ''' <summary>
    ''' Returns the first cached key whose hash matches the given name, or "" when none matches.
    ''' </summary>
    Private Function f_str_hashDe(ByVal key As String) As String
        If m_strV_keys Is Nothing Then
            m_strV_keys = Idae.f_strV_getKeys
        End If

        ' For Each over the two-dimensional array visits every element, so all cells are compared,
        ' not only one column.
        For Each strV_key As String In m_strV_keys
            If t_obj_criptografia.f_bol_esIgualTextoHASH(key, strV_key) Then
                Return strV_key
            End If
        Next
        Return ""
    End Function

#End Region

End Class
