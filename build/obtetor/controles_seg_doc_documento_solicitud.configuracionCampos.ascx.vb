' Fills and configures the fields of the request form control. s_precargarInfo loads the document
' named by the "src" query parameter and copies its type-specific data into the selectors. It then
' fires the priority, subtype and contact selection handlers so the dependent controls refresh as
' if a user had picked those values. Field visibility comes from two company configuration rows.
' 'CamposSolicitud' lists the fields to show, checked through f_bln_ocultarCampo.
' 'OcultarCamposSolicitud' lists enum numbers whose names, found by f_str_obtenervalorenumCampos,
' are IDs of table rows to hide.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_web
Imports samm_logica
Imports samm_logica.Miscelanea

Partial Public Class controles_seg_doc_documento_solicitud

    Inherits formularioASCX


    ''' <summary>
    ''' Carga la información del documento que llega por el querystring
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_precargarInfo()

        ' Loads the source document whose id comes from the "src" query parameter; CInt throws if
        ' the parameter is absent or not numeric.
        Dim ld_documento As New doc_documento(CInt(Request.QueryString("src")), -1)
        Dim ld_subtipoDocumento As New doc_subtipoDocumento(ld_documento.a_int_id_subtipoDocumento, -1)
        ' Finds the priority of this page's document type that has the same code as the source
        ' document's priority. Quotes in the code are doubled so they stay inside the SQL literal,
        ' e.g. O'K becomes O''K. The cast fails unless the host page is a FormularioDocumento.
        Dim dr_prioridad As DataTable = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("prioridadDocumento_codigo='" & _
                                        Replace(New doc_prioridadDocumento(ld_documento.a_int_id_prioridadDocumento, -1).a_str_prioridadDocumento_codigo, "'", "''") & _
                                       "' and id_tipodocumento=" & DirectCast(Page, FormularioDocumento).tipoDocumento, "", "id", web.f_str_empresaActual("doc_prioridadDocumento"))
        ' Each branch loads the type-specific record with the same id. s_bus_tercero(False) runs
        ' after the client is set and before the branch is assigned, and s_bus_equipo(False) runs
        ' after the branch; keep that order when adding a type. Document types with no branch get
        ' no type-specific fields copied.
        Select Case ld_documento.a_int_id_tipodocumento
            Case enu_tipoDocumento.gen_solicitud
                Dim ld_solicitud As New doc_documento_solicitud(ld_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = ld_solicitud.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = ld_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = ld_solicitud.a_int_id_sucursal
                s_bus_equipo(False)
                bus_zona.ValorSeleccionado = ld_solicitud.a_int_id_zona
                txt_notas.Texto = ld_solicitud.a_str_motivoServicio
            ' Work orders also copy phone, address, email and fax, but not the service notes that
            ' requests copy.
            Case enu_tipoDocumento.gen_ot
                Dim ld_ot As New doc_documento_ot(ld_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = ld_ot.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = ld_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = ld_ot.a_int_id_sucursal
                s_bus_equipo(False)
                bus_zona.ValorSeleccionado = ld_ot.a_int_id_zona
                txt_telefono.Text = ld_ot.a_str_telefono
                txt_direccion.Texto = ld_ot.a_str_direccionUbicacion
                txt_email.Text = ld_ot.a_str_email
                txt_fax.Text = ld_ot.a_str_fax
            ' Quotations copy equipment, client and branch only; zone is left untouched.
            Case enu_tipoDocumento.gen_cotizacion
                Dim ld_cotizacion As New doc_documento_cotizacion(ld_documento.a_int_id, -1)
                bus_equipo.ValorSeleccionado = ld_cotizacion.a_int_id_equipo
                bus_tercero_cliente.ValorSeleccionado = ld_documento.a_int_id_tercero_cliente
                s_bus_tercero(False)
                bus_sucursal.ValorSeleccionado = ld_cotizacion.a_int_id_sucursal
                s_bus_equipo(False)
        End Select

        ' Only the first matching priority row is used; with no match the selector keeps its value
        ' and its handler is not run.
        If dr_prioridad.Rows.Count > 0 Then
            bus_prioridadDocumento.ValorSeleccionado = CInt(dr_prioridad.Rows(0).Item(0))
            ' Runs the selection handler directly with no sender or arguments to mimic a user
            ' choice.
            Call bus_prioridadDocumento_seleccionar(Nothing, Nothing)
        End If

        ' An explicit "st" subtype wins; a missing parameter compares equal to "" in VB, so both
        ' missing and empty fall back to subtype 1.
        If Request.QueryString("st") <> "" Then
            bus_subtipoDocumento.ValorSeleccionado = CInt(Request.QueryString("st"))
        Else
            bus_subtipoDocumento.ValorSeleccionado = 1
        End If

        Call bus_subtipoDocumento_seleccionar(Nothing, Nothing)

        fec_fechasugerida_ff.FechaSeleccionada = ld_documento.a_dat_fechaSugerida_fh
        ' Set again after the Select, so types without a branch still get their client.
        bus_tercero_cliente.ValorSeleccionado = ld_documento.a_int_id_tercero_cliente
        bus_tercero_proveedor.ValorSeleccionado = ld_documento.a_int_id_tercero_proveedor
        ' Joins the id_contacto column of the source document's contact rows with commas, e.g.
        ' contacts 4 and 9 become "4,9", which is the multi-value format busContactos takes.
        busContactos.ValorSeleccionado = f_str_campoToComas(doc_documento_contacto.f_dttdoc_documento_contactos( _
                                                "id_documento=" & CInt(Request.QueryString("src")), "", "id_contacto", _
                                                web.f_str_empresaActual("doc_documento_contacto")), "id_contacto", ",")

        Call busContactos_seleccionar(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Quita las propiedades obligatorio de los controles que no se van a manipular en la edición
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()

        ' Only the required flags change; the values and visibility of these controls stay as they
        ' are.
        fec_fechaLimite_fh.a_bln_obligatorio = False
        fec_fechasugerida_ff.a_bln_obligatorio = False
        bus_subtipoDocumento.a_bln_obligatorio = False
        bus_medioSolicitud.a_bln_obligatorio = False
        bus_tercero_cliente.a_bln_obligatorio = False
        bus_sucursal.a_bln_obligatorio = False
        tax_taxonomia.a_bln_obligatorio = False

    End Sub

    ''' <summary>
    ''' Esconde el campo Fecha Cierre cuando no tenga valor y el formulario sea nuevo o haya un subtipo que no debe mostrar la fecha de cierre
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub s_esconderCampoFechaCierre()

        ' New forms always show the close date. Searching or editing shows it only when a real
        ' date is set, meaning neither Nothing nor the 01/01/1900 base date. Every other state
        ' hides it.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        ElseIf fec_fechaCierre_ff.FechaSeleccionada <> "01/01/1900" And fec_fechaCierre_ff.FechaSeleccionada <> Nothing And _
        (a_enu_estadoFormulario = enu_estadoFormulario.buscando Or a_enu_estadoFormulario = enu_estadoFormulario.editando) Then

            lbl_fechaCierre_ff.Visible = True
            fec_fechaCierre_ff.Visible = True
        Else
            lbl_fechaCierre_ff.Visible = False
            fec_fechaCierre_ff.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Metodo para mostrar los links 
    ''' </summary>
    ''' <param name="p_str_id"></param>
    ''' <remarks></remarks>
    Public Sub s_mostrarLinks(ByVal p_str_id As String)

        ' All four links are relative to the current form two folders up; the edit, print and
        ' archive links carry the given id.
        lnk_nuevo.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=doc_documento_solicitud" 'Agrego el codigo de formulario nuevo

        lnk_editar.NavigateUrl = "../../forms/doc/doc_documento_solicitud.aspx?id=" & p_str_id

        ' The print link opens the indicator report with r=2 for this table, keyed by the same id.
        lnk_imprimir.NavigateUrl = "../../forms/rep/rep_indicador.aspx?r=2&acep=1" & _
            "&t=doc_documento_solicitud&key=rfi&id=" & p_str_id

        lnk_archivar.NavigateUrl = "../../forms/general/formNuevo.aspx?nc=-&t=arc" & _
            "&tab=doc_documento_solicitud&id=" & p_str_id
        ' The links become visible only once their URLs are set here.
        lnk_nuevo.Visible = True
        lnk_editar.Visible = True
        lnk_imprimir.Visible = True
        lnk_archivar.Visible = True

    End Sub

    ''' <summary>
    ''' Habilita el calculo de fecha limite a partir del cambio de la prioridad
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_habilitarCalculoFechaLimite()

        ' Gives the priority selector the client IDs of the current date/time and deadline inputs,
        ' so its client script can write the computed deadline when the priority changes.
        bus_prioridadDocumento.a_str_clientIDTxtFechaActual = fec_fecha_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraActual = fec_fecha_fh.ClientIDHora
        bus_prioridadDocumento.a_str_clientIDTxtFechaLimite = fec_fechaLimite_fh.ClientIDFecha
        bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = fec_fechaLimite_fh.ClientIDHora

        ' Posting back is enabled only while the selector's inner "drpListado" dropdown is hidden.
        ' FindControl returns Nothing if no such child exists, and reading Visible on it would
        ' then throw.
        bus_prioridadDocumento.a_bol_postBack = Not (CType(bus_prioridadDocumento.FindControl("drpListado"), DropDownList).Visible)
    End Sub


    ''' <summary>
    ''' Oculta los campos seleccionados de la solicitud en tabla de parametros
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarSeleccionados()
        Dim ld_dtb_parametros As DataTable
        ' Reads the company 'CamposSolicitud' parameter; only the first row's "valor" is used, as
        ' a comma list of fields to show. With no row at all, every field keeps its current
        ' visibility.
        ld_dtb_parametros = gen_config.f_dttgen_configes("modulo = 'param' and eid=" & web.f_str_empresaActual & "and config='CamposSolicitud'", "eid", "valor", web.f_str_empresaActual)

        If ld_dtb_parametros.Rows.Count > 0 Then

            ' A field missing from the list is hidden. A hidden required selector still at -1 gets
            ' 0, so it no longer holds the unselected value.
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.zona) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False
                If bus_zona.a_bln_obligatorio = True And bus_zona.ValorSeleccionado = -1 Then
                    bus_zona.ValorSeleccionado = 0
                End If
            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            ' Same rule for the request medium: hide, and turn -1 into 0 when the selector is
            ' required.
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.medio) Then
                lbl_id_medioSolicitud.Visible = False
                bus_medioSolicitud.Visible = False
                If bus_medioSolicitud.a_bln_obligatorio = True And bus_medioSolicitud.ValorSeleccionado = -1 Then
                    bus_medioSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_medioSolicitud.Visible = True
                bus_medioSolicitud.Visible = True
            End If

            ' The usuarioRegistra entry controls the assigned-user selector.
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.usuarioRegistra) Then
                lbl_usuarioAsignado.Visible = False
                bus_UsuarioAsignado.Visible = False
                If bus_UsuarioAsignado.a_bln_obligatorio = True And bus_UsuarioAsignado.ValorSeleccionado = -1 Then
                    bus_UsuarioAsignado.ValorSeleccionado = 0
                End If
            Else
                lbl_usuarioAsignado.Visible = True
                bus_UsuarioAsignado.Visible = True
            End If

            ' A hidden required suggested date is reset to the 01/01/1900 base date, the same
            ' value s_esconderCampoFechaCierre treats as empty.
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.fechasugerida) Then
                lbl_fechasugerida_ff.Visible = False
                fec_fechasugerida_ff.Visible = False
                If fec_fechasugerida_ff.a_bln_obligatorio = True And fec_fechasugerida_ff.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechasugerida_ff.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechasugerida_ff.Visible = True
                fec_fechasugerida_ff.Visible = True
            End If

            'CASO DE DOCUMENTO CODIGO
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.documento_codigo) Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False
            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True

                'Si el campo se encontraba marcado como obligatorio
                If lbl_documento_codigo.CssClass = "lblobligatorio" Then
                    txt_documento_codigo.Text = ""
                End If
            End If

            'Caso de contacto
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.contacto) Then
                lbl_contacto.Visible = False
                busContactos.Visible = False
                ' Contacts hold a comma list rather than a number, so "unselected" is tested as an
                ' empty string instead of -1.
                If busContactos.a_bln_obligatorio = True And busContactos.ValorSeleccionado = "" Then
                    busContactos.ValorSeleccionado = 0
                End If
            Else
                lbl_contacto.Visible = True
                busContactos.Visible = True
            End If

            'Caso de cargo 
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.cargo) Then
                ' Plain text fields have no required flag, so the label's lblobligatorio style
                ' decides whether the hidden value is reset; cargo, email and fax are cleared.
                lbl_cargo.Visible = False
                txt_cargo.Visible = False
                If lbl_cargo.CssClass = "lblobligatorio" Then
                    txt_cargo.Text = ""
                End If
            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            'Caso de direccion
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.direccion) Then
                ' Address and phone get "0" instead of an empty string when hidden and required.
                lbl_direccion.Visible = False
                txt_direccion.Visible = False
                If lbl_direccion.CssClass = "lblobligatorio" Then
                    txt_direccion.Texto = "0"
                End If
            Else
                lbl_direccion.Visible = True
                txt_direccion.Visible = True
            End If

            'Caso de telefono
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.telefono) Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                If lbl_telefono.CssClass = "lblobligatorio" Then
                    txt_telefono.Text = "0"
                End If
            Else
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
            End If

            'Caso de mail
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.email) Then
                lbl_email.Visible = False
                txt_email.Visible = False
                If lbl_email.CssClass = "lblobligatorio" Then
                    txt_email.Text = ""
                End If
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            'Caso de fax
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.fax) Then
                lbl_fax.Visible = False
                txt_fax.Visible = False
                If lbl_fax.CssClass = "lblobligatorio" Then
                    txt_fax.Text = ""
                End If
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True
            End If

            'Caso de departamento
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.departamento) Then
                ' Department and supplier turn -1 into 0 whenever they are hidden, whatever their
                ' required flag.
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False
                If bus_departamentoSolicitud.ValorSeleccionado = -1 Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If
            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If

            'Caso de proveedor
            If f_bln_ocultarCampo(ld_dtb_parametros.Rows(0)("valor"), enu_camposSOLN.proveedor) Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False
                If bus_tercero_proveedor.ValorSeleccionado = -1 Then
                    bus_tercero_proveedor.ValorSeleccionado = 0
                End If
            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Retorna true si el campo p_str_nombreCampo no se encuentra dentro de la cadena p_str_campo
    ''' </summary>
    ''' <param name="p_str_campo"></param>
    ''' <param name="p_str_nombreCampo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean

        ' Returns False on the first exact match. For example, list "a,b" with name "b" gives
        ' False and name "c" gives True. Entries are not trimmed, so "a, b" does not match "b". An
        ' empty list splits into one empty entry, so any non-empty name returns True.
        For Each li_element As String In p_str_campo.Split(",")
            If p_str_nombreCampo = li_element Then
                Return False
            End If
        Next
        Return True

    End Function
    ''' <summary>
    ''' Funcion para cargar el subtipo predeterminado en los controles de busquedas de los documentos de tipo solicitud
    ''' </summary>
    ''' <param name="p_int_tipoDocumento"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_int_subtipoPredeterminado(ByVal p_int_tipoDocumento As Integer) As Integer

        'inicio variable en -1 por si el control cargado es el buscar cliente
        Dim ls_str_idSubtipo As String = "-1"

        ' Each document type reads its own user preference for the default subtype; an empty
        ' preference, or a type not listed, leaves "-1".
        Select Case p_int_tipoDocumento
            Case enu_tipoDocumento.gen_cotizacion
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre01.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre01.ToString), "-1")

            Case enu_tipoDocumento.gen_entregavehiculos
                ' IIf evaluates both branches before choosing, so the preference is read twice in
                ' every case.
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre04.ToString) <> "", _
                                        web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre04.ToString), _
                                        -1)

            Case enu_tipoDocumento.gen_reportes
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre07.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre07.ToString), "-1")

            Case enu_tipoDocumento.gen_ot
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia0.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia0.ToString), "-1")

            Case enu_tipoDocumento.gen_compromiso
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia3.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia3.ToString), "-1")

            Case enu_tipoDocumento.gen_nota
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre00.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre00.ToString), "-1")

            Case enu_tipoDocumento.gen_solicitud
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre02.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre02.ToString), "-1")

            Case enu_tipoDocumento.gen_fse
                ls_str_idSubtipo = IIf(web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre06.ToString) <> "", web.f_str_leerPreferencia(enu_preferencias.gen_preferencia_libre06.ToString), "-1")

        End Select

        ' Integer.Parse throws if a preference holds non-numeric text.
        Return Integer.Parse(ls_str_idSubtipo)

    End Function

    ''' <summary>
    ''' Llena el vector estrategia con las prioridades de los documentos de tipo solicitud y su estrategia de prioridad
    ''' </summary>
    Private Sub s_estrategiaDocumento()

        Dim strestrategia As String = ""
        Dim ltbl_prioridades As DataTable

        ' Selects every priority of the request document type, with its strategy name from a
        ' subquery on doc_estrategiaPrioridad.
        ltbl_prioridades = doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & enu_tipoDocumento.gen_solicitud, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual)

        For Each dr As DataRow In ltbl_prioridades.Rows
            ' Each row appends ",'id|strategy'". For example, rows (3, A) and (5, B) build
            ' ",'3|A','5|B'".
            strestrategia &= ",'" & dr.Item("id") & "|" & dr.Item("estrategiaPrioridad") & "'"

        Next

        If strestrategia <> "" Then
            ' Drops the leading comma and wraps the result, giving ['3|A','5|B'] as a JavaScript
            ' array literal.
            strestrategia = "[" & strestrategia.Remove(0, 1) & "]"

            ' Assigns the global script variable estrategia once per page type under the key
            ' "vectorEstrategia". With no priorities, no script is registered.
            Page.ClientScript.RegisterStartupScript(Page.GetType(), "vectorEstrategia", " estrategia = " & strestrategia & ";", True)
        End If


    End Sub

    ''' <summary>
    ''' Metodo para ocultar los campos  indicados en la configuaración de la empresa
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarCamposXconfiguracion()
        Dim dttCampos As DataTable
        Dim ls_trow As HtmlControls.HtmlTableRow
        Dim ls_str_nombreCampo As String
        ' Reads 'OcultarCamposSolicitud' for the current company: a comma list of enu_camposSOLN
        ' numbers whose rows must be hidden.
        dttCampos = gen_config.f_dttgen_configes("modulo = 'param' and config = 'OcultarCamposSolicitud'", "eid", "id, valor", web.f_str_empresaActual)

        ' The body runs only for the first row because of Exit For. FindControl called on a row
        ' resolves IDs in its naming container, so rows anywhere in the control can be found from
        ' there. If tbl has no rows, nothing is hidden.
        For Each dr_tr As HtmlControls.HtmlTableRow In tbl.Rows


            If dttCampos.Rows.Count > 0 Then

                If dttCampos.Rows(0).Item("valor").ToString <> "" Then
                    ' Each entry is converted implicitly to Integer when passed on, so a
                    ' non-numeric entry throws.
                    For Each li_valor As String In dttCampos.Rows(0).Item("valor").ToString.Split(",")
                        ls_str_nombreCampo = f_str_obtenervalorenumCampos(li_valor)
                        ' The Fecha and Prioridad fields also hide the "Flimite" row; that lookup
                        ' is not null-checked, so the row must exist.
                        If ls_str_nombreCampo = "Fecha" Or ls_str_nombreCampo = "Prioridad" Then
                            ls_trow = CType(dr_tr.FindControl("Flimite"), HtmlControls.HtmlTableRow)
                            ls_trow.Visible = False
                        End If
                        ' The row ID is the enum member's name, and names with no matching row are
                        ' skipped.
                        ls_trow = CType(dr_tr.FindControl(ls_str_nombreCampo), HtmlControls.HtmlTableRow)
                        If ls_trow IsNot Nothing Then
                            ls_trow.Visible = False
                        End If
                    Next

                End If

            End If
            Exit For 'Para que se demore menos

        Next
    End Sub

    ''' <summary>
    ''' Metodo para obtener el valor de enum de camposSln
    ''' </summary>
    ''' <param name="p_int_enumeracion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_str_obtenervalorenumCampos(ByVal p_int_enumeracion As Integer) As String
        Dim li_int_valath As Integer
        Dim ls_array_valores As Array
        Dim ls_str_nombre As String = ""

        ' Scans the defined values of enu_camposSOLN and returns the name of the first one equal
        ' to the given number; a number that is not defined returns "".
        ls_array_valores = [Enum].GetValues(GetType(samm_logica.enu_camposSOLN))

        For Each li_int_valath In ls_array_valores
            If li_int_valath = p_int_enumeracion Then
                ls_str_nombre = CType(li_int_valath, samm_logica.enu_camposSOLN).ToString
                Return ls_str_nombre
            End If
        Next
        Return ls_str_nombre

    End Function


End Class
