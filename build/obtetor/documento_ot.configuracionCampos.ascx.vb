' Shows or hides the input fields of the work-order document control according to a per-company
' setting. The setting is a comma-separated list of field names in the "valor" column of the
' "CamposOT" configuration row. s_ocultarSeleccionados reads it once and tests each label/input
' pair against it through f_bln_ocultarCampo. When a hidden input is mandatory, it gets a
' placeholder value so it is not left empty or unselected. f_int_subtipoPredeterminado maps a
' document type to the subtype stored in the user's preferences. s_estrategiaDocumento publishes
' the priority strategies to the browser as a JavaScript array.
Imports System.Data
Imports samm_web
Imports capadatos
Imports samm_logica.comun

Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Each field block is independent and sets Visible explicitly in both branches, so running it
    ''' again re-applies the current configuration rather than keeping an earlier state.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        Dim ldt_camposOCultos As DataTable

        ' Reads the configuration rows for module 'param', the current company and key 'CamposOT',
        ' selecting only "valor". Every check below reads row 0, so any extra rows are ignored.
        ldt_camposOCultos = samm_datos.gen_config.f_dttgen_configes("modulo = 'param' and eid=" + web.f_str_empresaActual() + "and config='CamposOT'", "", "valor", web.f_str_empresaActual())
        ' With no configuration row, nothing below runs and every control keeps the visibility,
        ' validators and values it already has.
        If ldt_camposOCultos.Rows.Count > 0 Then
            '  si se desea que un campo no se muestre 
            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.zona)) Then
                lbl_id_zona.Visible = False
                bus_zona.Visible = False


                ' Selectors use -1 as the unselected value. A hidden mandatory selector still at
                ' -1 is moved to 0 so it does not remain unselected while the user cannot reach
                ' it.
                If bus_zona.ValorSeleccionado = -1 And bus_zona.a_bln_obligatorio Then
                    bus_zona.ValorSeleccionado = 0
                End If

            Else
                lbl_id_zona.Visible = True
                bus_zona.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.contacto)) Then

                Label1.Visible = False
                busContactos.Visible = False

                ' The contact selector's value is a string, so empty plays the role of -1 here and
                ' "0" is the placeholder.
                If busContactos.ValorSeleccionado = "" And busContactos.a_bln_obligatorio Then
                    busContactos.ValorSeleccionado = "0"
                End If

            Else
                Label1.Visible = True
                busContactos.Visible = True

            End If


            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.codigo)) Then
                lbl_documento_codigo.Visible = False
                txt_documento_codigo.Visible = False

                ' For plain text boxes, mandatory means the label carries the CSS class
                ' "lblobligatorio". The placeholder is a single space, so the text is no longer
                ' empty.
                If txt_documento_codigo.Text = "" And lbl_documento_codigo.CssClass = "lblobligatorio" Then
                    txt_documento_codigo.Text = " "
                End If

            Else
                lbl_documento_codigo.Visible = True
                txt_documento_codigo.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.ubicacion)) Then
                lbl_direccionUbicacion.Visible = False
                txt_direccionUbicacion.Visible = False
                ' Unlike the other text fields, this one changes its own mandatory flag. It is
                ' cleared when hidden and forced to True when shown, whatever the markup set.
                txt_direccionUbicacion.a_bln_obligatorio = False

                If txt_direccionUbicacion.Texto = "" And lbl_direccionUbicacion.CssClass = "lblobligatorio" Then
                    txt_direccionUbicacion.Texto = " "
                End If
            Else
                lbl_direccionUbicacion.Visible = True
                txt_direccionUbicacion.Visible = True
                txt_direccionUbicacion.a_bln_obligatorio = True
            End If


            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.fechaSugerida)) Then
                lbl_fechaSugerida_fh.Visible = False
                fec_fechaSugerida_fh.Visible = False

                ' Any date other than 01/01/1900 is overwritten, including one the user entered.
                ' That literal parses to the same date under day-first and month-first cultures.
                If fec_fechaSugerida_fh.a_bln_obligatorio And fec_fechaSugerida_fh.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaSugerida_fh.FechaSeleccionada = CDate("01/01/1900 ")
                End If

            Else
                lbl_fechaSugerida_fh.Visible = True
                fec_fechaSugerida_fh.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.fechaCompromiso)) Then
                lbl_fechaCompromiso_fh.Visible = False
                fec_fechaCompromiso_fh.Visible = False

                ' Same reset to 01/01/1900 as the suggested date, applied to the commitment date
                ' when it is hidden and mandatory.
                If fec_fechaCompromiso_fh.a_bln_obligatorio And fec_fechaCompromiso_fh.FechaSeleccionada <> CDate("01/01/1900 ") Then
                    fec_fechaCompromiso_fh.FechaSeleccionada = CDate("01/01/1900 ")
                End If
            Else
                lbl_fechaCompromiso_fh.Visible = True
                fec_fechaCompromiso_fh.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.cargo)) Then
                lbl_cargo.Visible = False
                txt_cargo.Visible = False

                If txt_cargo.Text = "" And lbl_cargo.CssClass = "lblobligatorio" Then
                    txt_cargo.Text = " "
                End If

            Else
                lbl_cargo.Visible = True
                txt_cargo.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.telefono)) Then
                lbl_telefono.Visible = False
                txt_telefono.Visible = False
                ' The phone's required-field validator is switched off while the field is hidden
                ' and back on when it is shown, so it follows visibility.
                rfv_telefono.Enabled = False

                If txt_telefono.Text = "" And lbl_telefono.CssClass = "lblobligatorio" Then
                    txt_telefono.Text = " "
                End If

            Else
                lbl_telefono.Visible = True
                txt_telefono.Visible = True
                rfv_telefono.Enabled = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.email)) Then
                lbl_email.Visible = False
                txt_email.Visible = False

                If txt_email.Text = "" And lbl_email.CssClass = "lblobligatorio" Then
                    txt_email.Text = " "
                End If
            Else
                lbl_email.Visible = True
                txt_email.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.fax)) Then
                lbl_fax.Visible = False
                txt_fax.Visible = False

                If txt_fax.Text = "" And lbl_fax.CssClass = "lblobligatorio" Then
                    txt_fax.Text = " "
                End If
            Else
                lbl_fax.Visible = True
                txt_fax.Visible = True

            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.departamento)) Then
                lbl_id_departamentoSolicitud.Visible = False
                bus_departamentoSolicitud.Visible = False

                ' Same -1 to 0 placeholder rule as the zone selector, applied to the department
                ' selector.
                If bus_departamentoSolicitud.ValorSeleccionado = -1 And bus_departamentoSolicitud.a_bln_obligatorio Then
                    bus_departamentoSolicitud.ValorSeleccionado = 0
                End If

            Else
                lbl_id_departamentoSolicitud.Visible = True
                bus_departamentoSolicitud.Visible = True
            End If


            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.id_tercero_proveedor)) Then
                lbl_id_tercero_proveedor.Visible = False
                bus_tercero_proveedor.Visible = False

                ' Same -1 to 0 placeholder rule, applied to the supplier selector.
                If bus_tercero_proveedor.ValorSeleccionado = -1 And bus_tercero_proveedor.a_bln_obligatorio Then
                    bus_tercero_proveedor.ValorSeleccionado = 0
                End If

            Else
                lbl_id_tercero_proveedor.Visible = True
                bus_tercero_proveedor.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.reclamacionFabrica)) Then
                lbl_reclamacionFabrica.Visible = False
                txt_reclamacionFabrica.Visible = False

                If txt_reclamacionFabrica.Text = "" And lbl_reclamacionFabrica.CssClass = "lblobligatorio" Then
                    txt_reclamacionFabrica.Text = " "
                End If
            Else
                lbl_reclamacionFabrica.Visible = True
                txt_reclamacionFabrica.Visible = True
            End If

            ' This pair and the following ones (coordinator, initial report, estimated duration,
            ' system) only change visibility. They get no placeholder value and no validator
            ' change.
            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.reparacionEnTaller)) Then
                lbl_enTaller.Visible = False
                rbl_enTaller.Visible = False

            Else
                lbl_enTaller.Visible = True
                rbl_enTaller.Visible = True

            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.coordinador)) Then
                lbl_id_usuario_coordinador.Visible = False
                bus_usuario_coordinador.Visible = False
            Else
                lbl_id_usuario_coordinador.Visible = True
                bus_usuario_coordinador.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.informeInicial)) Then
                lbl_diagnosticoInicial.Visible = False
                txt_diagnosticoInicial.Visible = False
            Else
                lbl_diagnosticoInicial.Visible = True
                txt_diagnosticoInicial.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.duracionEstimada)) Then
                lbl_duracionEstimada.Visible = False
                txt_duracionEstimada.Visible = False
            Else
                lbl_duracionEstimada.Visible = True
                txt_duracionEstimada.Visible = True
            End If

            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.sistema)) Then
                lbl_id_sistema.Visible = False
                bus_sistema.Visible = False
            Else
                lbl_id_sistema.Visible = True
                bus_sistema.Visible = True
            End If

            ' This block is the one that sets lbl_contacto.
            If (f_bln_ocultarCampo(ldt_camposOCultos.Rows(0).Item("valor"), provEnumeradosEstaticos.provCampos.nombreContacto)) Then
                lbl_contacto.Visible = False
                txt_contacto.Visible = False
                ' The contact-name validator follows visibility in the same way as the phone
                ' validator.
                rfv_contacto.Enabled = False
            Else
                lbl_contacto.Visible = True
                txt_contacto.Visible = True
                rfv_contacto.Enabled = True
            End If


        End If

    End Sub

    ''' <summary>
    ''' Returns False (show) only when p_str_nombreCampo exactly equals one comma-separated item.
    ''' The comparison is case-sensitive and items are not trimmed, so "zona, codigo" hides codigo
    ''' because the item is " codigo". An empty setting splits into one empty item, so every named
    ''' field is hidden.
    ''' </summary>
    Private Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean

        Dim aux As String
        'descomponer la cadena de campos
        For Each aux In CStr(p_str_campo).Split(",")
            If p_str_nombreCampo = aux Then
                Return False
            End If
        Next

        Return True

    End Function
    ' consulta el id del tipo de subtipo predeterminado para un tipo de documento OT
    Public Function f_int_subtipoPredeterminado(p_int_tipoDocumento As Integer) As Integer
        ' Starts at "-1" so a document type that matches no case returns -1. Each case reads its
        ' preference, and if it is blank keeps "-1"; for example, preference "7" returns 7.
        ' Integer.Parse throws if a stored preference is not an integer.
        Dim opcionDefecto As String = "-1"
        Select Case p_int_tipoDocumento
            Case provEnumeradosEstaticos.provTiposDocumentos.interventor
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_interventor.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_interventor.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c
            Case provEnumeradosEstaticos.provTiposDocumentos.ot_contabilidad
                ' Here the fallback is the Integer -1 instead of the string "-1". IIf returns
                ' Object and the assignment converts it to the string, so the result is the same.
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_contabilidad.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_contabilidad.ToString()), -1) ' leer preferencia si esta en blanco enviar -1 c

            Case provEnumeradosEstaticos.provTiposDocumentos.ot_prov_sud

                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_prov_sud.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_prov_sud.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c

            Case provEnumeradosEstaticos.provTiposDocumentos.ot
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c
            Case provEnumeradosEstaticos.provTiposDocumentos.ot_proveedor
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_proveedor.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_proveedor.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c
            Case provEnumeradosEstaticos.provTiposDocumentos.OT_Evaluacion
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.ot_evaluacion.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.ot_evaluacion.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c
            Case provEnumeradosEstaticos.provTiposDocumentos.ot_solicitud
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_solicitud.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_solicitud.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c
            Case provEnumeradosEstaticos.provTiposDocumentos.ot_tecnologia
                opcionDefecto = IIf(web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_tecnologia.ToString()) <> "", web.f_str_leerPreferencia(samm_logica.enu_preferencias.tipoOT_tecnologia.ToString()), "-1") ' leer preferencia si esta en blanco enviar -1 c

        End Select
        ' The string is parsed only once, after the Select, so every branch shares the same
        ' numeric conversion.
        Return Integer.Parse(opcionDefecto)
    End Function

    ''' <summary>
    ''' Builds a JavaScript array of "id|strategy name" strings for the priority rows of OT-type
    ''' documents and registers it as a startup script assigning the variable estrategia.
    ''' </summary>
    Private Sub s_estrategiaDocumento()
        Dim ldt_estrategiaDocumento As DataTable
        Dim lrow_estrategiaDocumento As DataRow
        Dim lstr_estrategiaDocumento As String = ""


        ' Filters by document type, and uses a subquery in the select list to fetch each row's
        ' strategy name from doc_estrategiaPrioridad.
        ldt_estrategiaDocumento = samm_datos.doc_prioridadDocumento.f_dttdoc_prioridadDocumentos("id_tipoDocumento =" & provEnumeradosEstaticos.provTiposDocumentos.ot, "", "( select estrategiaPrioridad from  doc_estrategiaPrioridad where id= id_estrategiaPrioridad)as estrategiaPrioridad,id,id_estrategiaPrioridad ", web.f_str_empresaActual())

        For Each lrow_estrategiaDocumento In ldt_estrategiaDocumento.Rows
            ' Each row adds a leading comma and a single-quoted item. The name is
            ' JavaScript-string-encoded so quotes or backslashes in it cannot end the literal. For
            ' example, rows (3, "Alta") and (5, "Baja") give ",'3|Alta','5|Baja'".
            lstr_estrategiaDocumento = lstr_estrategiaDocumento & ",'" & lrow_estrategiaDocumento("id") & "|" & System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(lrow_estrategiaDocumento("estrategiaPrioridad"))) & "'"
        Next

        ' With no rows the script is not registered, and this control does not assign estrategia
        ' at all.
        If lstr_estrategiaDocumento <> "" Then
            ' Removing the first character drops the leading comma, so the example becomes
            ' ['3|Alta','5|Baja'].
            lstr_estrategiaDocumento = "[" & lstr_estrategiaDocumento.Remove(0, 1) & "]"
            ' The key "vectorEstrategia" is registered once per page type, so a second call with
            ' the same key is ignored. The True argument wraps the code in script tags.
            Page.ClientScript.RegisterStartupScript(Page.GetType, "vectorEstrategia", " estrategia = " & lstr_estrategiaDocumento & ";", True)


        End If
    End Sub

End Class
