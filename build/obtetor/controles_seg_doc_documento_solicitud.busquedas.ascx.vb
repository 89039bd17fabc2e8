' Drives the search and entry modes of a request-document user control and keeps its lookup
' controls scoped to the chosen client and branch. Help-balloon text is attached to fields or
' removed again, and the search-range controls are shown or hidden while the prefix, number, date
' and radio-list fields are unlocked or locked to match. Overloads of s_llenarcontroles copy
' contact data from a third party, branch, equipment or contact into the shared text fields, so
' whichever ran last wins. s_bus_tercero and s_bus_sucursal rebuild the query-string parameters
' and temporary filters of the equipment, branch and contact lookups before rebinding them. They
' copy data into the fields only when asked to and when a_enu_estadoFormulario is ninguno.
#Region "Imports"

Imports System.Data
Imports capadatos.samm_datos
Imports samm_controles
Imports samm_web.web
Imports lannovik_controles
Imports samm_logica
Imports capadatos
Imports samm_logica.enu_estadoFormulario
Imports samm_logica.Miscelanea
#End Region

Partial Public Class controles_seg_doc_documento_solicitud
    Inherits samm_web.formularioASCX


#Region "Public"

    ''' <summary>
    ''' Lookup and date controls take their help text through a property, while plain text boxes get
    ''' client script: onclick and onfocus call s_mostrarBocadillo with the resource text placed
    ''' inside a single-quoted script literal, so that text must not contain an unescaped
    ''' apostrophe; onblur and onkeypress hide the tbl_bocadillo element.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        bus_departamentoSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_departamentosolicitud
        bus_medioSolicitud.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_mediosolicitud
        bus_equipo.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_equipo
        bus_sucursal.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_sucursal
        bus_zona.textoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_id_zona

        fec_fecha_fh.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fecha_fh
        fec_fechasugerida_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechasugerida_fh
        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_email + "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_email + "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_fax + "')"
        txt_fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_fax + "')"
        txt_fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_telefono + "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_telefono + "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_solicitante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_solicitante + "')"
        txt_solicitante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_solicitante + "')"
        txt_solicitante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_solicitante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_notas.TextoBocadillo = Resources.res_campoAyuda.doc_documento_solicitud_motivoservicio

        fec_fechaCierre_ff.TextoBocadillo = Resources.res_campoAyuda.doc_documento_fechacierre_ff


        ' The radio list uses mouseover and mouseout instead of blur and keypress, clearing
        ' document.onmousedown while the pointer is over it so a click on an option does not hide
        ' the balloon it just opened.
        rbl_solucionTelefonica.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica + "')"
        rbl_solucionTelefonica.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_soluciontelefonica + "')"
        rbl_solucionTelefonica.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_solucionTelefonica.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_documento_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_documento_codigo + "')"
        txt_documento_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_documento_codigo + "')"
        txt_documento_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        bus_subtipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_subtipodocumento
        bus_tercero_cliente.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_cliente
        bus_tercero_proveedor.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_tercero_proveedor
        bus_prioridadDocumento.textoBocadillo = Resources.res_campoAyuda.doc_documento_id_prioridaddocumento

        txt_documento_numero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_documento_numero + "')"
        txt_documento_numero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_documento_numero + "')"
        txt_documento_numero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_documento_numero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_prefijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_prefijo + "')"
        txt_prefijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_prefijo + "')"
        txt_prefijo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prefijo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_cargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_cargo + "')"
        txt_cargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_cargo + "')"
        txt_cargo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cargo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_direccion + "')"
        txt_direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_documento_solicitud_direccion + "')"
        txt_direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' These two texts are read from res_campoAyuda by key name at run time rather than through
        ' a typed resource property.
        tax_taxonomia.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "taxonomia")


        bus_UsuarioAsignado.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "doc_documento_usuarioAsignado")

    End Sub

    ''' <summary>
    ''' Undoes establecerToolTipAyuda by blanking help text and the onclick and onfocus handlers;
    ''' the onblur, onkeypress, onmouseover and onmouseout handlers are left in place, so they still
    ''' run but only hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        bus_departamentoSolicitud.textoBocadillo = ""
        bus_medioSolicitud.textoBocadillo = ""
        bus_equipo.textoBocadillo = ""
        bus_sucursal.textoBocadillo = ""
        bus_zona.textoBocadillo = ""

        fec_fecha_fh.TextoBocadillo = ""
        fec_fechasugerida_ff.TextoBocadillo = ""
        txt_email.Attributes("onclick") = ""
        txt_email.Attributes("onfocus") = ""
        txt_fax.Attributes("onclick") = ""
        txt_fax.Attributes("onfocus") = ""
        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""
        txt_solicitante.Attributes("onclick") = ""
        txt_solicitante.Attributes("onfocus") = ""
        txt_notas.TextoBocadillo = ""
        fec_fechaCierre_ff.TextoBocadillo = ""
        rbl_solucionTelefonica.Attributes("onclick") = ""
        rbl_solucionTelefonica.Attributes("onfocus") = ""
        txt_documento_codigo.Attributes("onclick") = ""
        txt_documento_codigo.Attributes("onfocus") = ""
        bus_subtipoDocumento.textoBocadillo = ""
        bus_tercero_cliente.textoBocadillo = ""
        bus_tercero_proveedor.textoBocadillo = ""
        bus_prioridadDocumento.textoBocadillo = ""
        txt_documento_numero.Attributes("onclick") = ""
        txt_documento_numero.Attributes("onfocus") = ""
        txt_prefijo.Attributes("onclick") = ""
        txt_prefijo.Attributes("onfocus") = ""
        txt_cargo.Attributes("onclick") = ""
        txt_cargo.Attributes("onfocus") = ""
        txt_direccion.Attributes("onclick") = ""
        txt_direccion.Attributes("onfocus") = ""
        tax_taxonomia.textoBocadillo = ""

        bus_UsuarioAsignado.textoBocadillo = ""

    End Sub

#End Region

#Region "Privadas"

    ''' <summary>
    ''' Search mode: gives the number, date, suggested-date and closing-date fields from and to
    ''' labels with a second range control, and re-enables every field that
    ''' s_ocultarControlesBusqueda locks.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_documento_numero_busDesde.Text = Resources.res_controles.desde
        lbl_documento_numero_busA.Text = Resources.res_controles.a
        txt_documento_numero_bus.Visible = True
        lbl_fecha_fh_busDesde.Text = Resources.res_controles.desde
        lbl_fecha_fh_busA.Text = Resources.res_controles.a
        lbl_fecha_fh_busDesde.Visible = True
        lbl_fecha_fh_busA.Visible = True
        fec_fecha_fh_bus.Visible = True
        lbl_fechasugerida_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechasugerida_ff_busA.Text = Resources.res_controles.a
        lbl_fechasugerida_ff_busDesde.Visible = True
        lbl_fechasugerida_ff_busA.Visible = True
        fec_fechasugerida_ff_bus.Visible = True


        lbl_fechaCierre_ff_busDesde.Text = Resources.res_controles.desde
        lbl_fechaCierre_ff_busA.Text = Resources.res_controles.a
        lbl_fechaCierre_ff_busDesde.Visible = True
        lbl_fechaCierre_ff_busA.Visible = True
        fec_fechaCierre_ff_bus.Visible = True
        fec_fecha_fh.a_bol_deshabilitar = False
        fec_fechaCierre_ff.a_bol_deshabilitar = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        txt_prefijo.ReadOnly = False
        rbl_solucionTelefonica.Enabled = True
        txt_documento_numero.ReadOnly = False
        fec_fechaLimite_fh.a_bol_deshabilitar = False
        ' The hide method adds readonly as a raw HTML attribute on top of the ReadOnly property,
        ' so it has to be removed here as well or the browser keeps the prefix box locked.
        txt_prefijo.Attributes.Remove("readonly")
    End Sub

    ''' <summary>
    ''' Entry mode: hides the range controls and locks the prefix, number, closing date, limit date
    ''' and phone-solution radio list against editing.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()


        txt_documento_numero_bus.Visible = False
        ' The number range labels are blanked rather than hidden; the show method restores their
        ' text from resources.
        lbl_documento_numero_busDesde.Text = ""
        lbl_documento_numero_busA.Text = ""
        lbl_fecha_fh_busDesde.Visible = False
        lbl_fecha_fh_busA.Visible = False
        fec_fecha_fh_bus.Visible = False
        lbl_fechasugerida_ff_busDesde.Visible = False
        lbl_fechasugerida_ff_busA.Visible = False
        lbl_fechaLimite_fh_busA.Visible = False
        fec_fechaLimite_fh_bus.Visible = False
        fec_fechasugerida_ff_bus.Visible = False


        lbl_fechaCierre_ff_busDesde.Visible = False
        lbl_fechaCierre_ff_busA.Visible = False
        fec_fechaCierre_ff_bus.Visible = False
        fec_fechaCierre_ff.a_bol_deshabilitar = True
        fec_fechaLimite_fh.a_bol_deshabilitar = True
        txt_prefijo.ReadOnly = True
        rbl_solucionTelefonica.Enabled = False
        txt_prefijo.Attributes.Add("readonly", "readonly")
        txt_documento_numero.ReadOnly = True


    End Sub

    ''' <summary>
    ''' Overwrites email, fax, address, phone and zone with the third party's data, then fills the
    ''' requester only if it is still empty.
    ''' </summary>
    Sub s_llenarcontroles(ByVal p_obj As ter_tercero)
        With p_obj
            txt_email.Text = .a_str_email
            txt_fax.Text = .a_str_fax
            txt_direccion.Texto = .a_str_direccion
            txt_telefono.Text = .a_str_telefono
            bus_zona.ValorSeleccionado = p_obj.a_int_id_zona

        End With
        If txt_solicitante.Text = "" Then
            ' The contact query uses the client selected in bus_tercero_cliente rather than the id
            ' of p_obj, and only contacts matching the perfil 3 or id_usuario 0 condition qualify;
            ' the first returned row overwrites all six contact fields, including those just
            ' copied from the third party.
            Dim dtt_contactos As DataTable = ter_contacto.f_dttter_contactos("(seg_usuario_id_perfil=3 or id_usuario=0) and id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "", f_str_empresaActual("ter_contacto"))
            If dtt_contactos.Rows.Count > 0 Then
                txt_solicitante.Text = dtt_contactos.Rows(0)("contacto")
                txt_direccion.Texto = dtt_contactos.Rows(0)("direccion")
                txt_telefono.Text = dtt_contactos.Rows(0)("telefono")
                txt_fax.Text = dtt_contactos.Rows(0)("fax")
                txt_email.Text = dtt_contactos.Rows(0)("email")
                txt_cargo.Text = dtt_contactos.Rows(0)("cargo")

            End If
        End If


    End Sub
    ''' <summary>
    ''' Besides copying the branch's contact fields and zone, this sets the client lookup to the
    ''' branch's owning third party.
    ''' </summary>
    Sub s_llenarcontroles(ByVal p_obj As ter_sucursal)
        With p_obj
            bus_tercero_cliente.ValorSeleccionado = p_obj.a_int_id_tercero
            txt_email.Text = .a_str_Email
            txt_fax.Text = .a_str_Fax
            txt_direccion.Texto = .a_str_Direccion
            txt_telefono.Text = .a_str_telefono
            bus_zona.ValorSeleccionado = p_obj.a_int_id_zona
        End With


    End Sub

    ''' <summary>
    ''' Fills branch and client only when none is selected yet, and the requester only when it is
    ''' empty, so values already chosen by the user survive; phone, zone and address are always
    ''' overwritten by the equipment's data.
    ''' </summary>
    Sub s_llenarcontroles(ByVal p_obj As equ_equipo)
        With p_obj
            If bus_sucursal.ValorSeleccionado = 0 Then bus_sucursal.ValorSeleccionado = .a_int_id_sucursal
            If bus_tercero_cliente.ValorSeleccionado = 0 Then bus_tercero_cliente.ValorSeleccionado = .a_int_id_tercero
            txt_telefono.Text = .a_str_telefonoContacto

            If txt_solicitante.Text = "" Then
                txt_solicitante.Text = .a_str_nombreContacto
            End If
            bus_zona.ValorSeleccionado = .a_int_id_zona

            txt_direccion.Texto = .a_str_ubicacion

            ' The provider lookup is set to the third party that Equipo.f_int_terceroServicio
            ' returns for this equipment.
            bus_tercero_proveedor.ValorSeleccionado = Equipo.f_int_terceroServicio(p_obj)
        End With

    End Sub

    ''' <summary>
    ''' Overwrites every contact field, the requester included, with the chosen contact's data.
    ''' </summary>
    Sub s_llenarcontroles(ByVal p_obj As capadatos.samm_datos.ter_contacto)
        With p_obj
            txt_direccion.Texto = .a_str_Direccion
            txt_telefono.Text = .a_str_telefono
            txt_solicitante.Text = .a_str_contacto
            txt_fax.Text = .a_str_Fax
            txt_email.Text = .a_str_Email
            txt_cargo.Text = .a_str_cargo
        End With
    End Sub

    ''' <summary>
    ''' Runs after the client selection changes: flags a blocked client, scopes the equipment,
    ''' branch and contact lookups to that client and rebinds them, then optionally fills the
    ''' contact fields from the client.
    ''' </summary>
    Sub s_bus_tercero(ByVal p_bol_llenarControles As Boolean)
        lbl_patch.Text = ""
        Dim lgc_tercero As New capadatos.samm_datos.ter_tercero(bus_tercero_cliente.ValorSeleccionado, -1)
        ' Any state id above 1 is shown as blocked, with the resource prefix followed by the name
        ' of that state.
        If lgc_tercero.a_int_id_estadoTercero > 1 Then
            lbl_clienteBloqueado.Visible = True
            lbl_clienteBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "clienteBloqueado") & New capadatos.samm_datos.ter_estadoTercero(lgc_tercero.a_int_id_estadoTercero, -1).a_str_estadoTercero
            ' A long message is cut for the layout; for example a 40-character text becomes its
            ' first 33 characters plus "..", 35 in all, and the full text moves to the tooltip.
            If lbl_clienteBloqueado.Text.Length > 35 Then
                lbl_clienteBloqueado.ToolTip = lbl_clienteBloqueado.Text
                lbl_clienteBloqueado.Text = lbl_clienteBloqueado.Text.Substring(0, 33) & ".."
            End If
        Else
            lbl_clienteBloqueado.Visible = False
        End If
        ' Query-string parameters carry the branch only when one is selected; the equipment lookup
        ' also always receives sol=1.
        If bus_sucursal.ValorSeleccionado > 0 Then
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
        Else
            bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&sol=1"
            bus_sucursal.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado
            busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado

        End If

        ' With a client chosen, all three lookups are filtered by id_tercero and the branch lookup
        ' may show its whole tree; when the client has exactly one branch it is selected
        ' automatically. With no client the filters are cleared.
        If bus_tercero_cliente.ValorSeleccionado > 0 Then
            busContactos.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
            bus_sucursal.a_bol_recursivoTodoelArbol = True
            bus_sucursal.a_bol_recursivArbol = True
            Dim dtt_datos As DataTable = ter_sucursal.f_dttter_sucursales("id_tercero=" & bus_tercero_cliente.ValorSeleccionado, "", "id", f_str_empresaActual("ter_tercero"))
            If dtt_datos.Rows.Count = 1 Then
                bus_sucursal.ValorSeleccionado = dtt_datos.Rows(0)("id")
            End If
        Else
            busContactos.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
            bus_sucursal.a_str_filtroTemporal = ""
            bus_sucursal.a_bol_recursivoTodoelArbol = False
        End If
        ' Rebinding has to come after the parameters and filters are set, or the lookups would
        ' still show data for the previous client.
        bus_sucursal.s_enlazar()
        bus_equipo.s_enlazar()

        busContactos.s_enlazar()

        ' Fields are filled only on request and only when the form state is ninguno.
        If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.ninguno Then

            s_llenarcontroles(lgc_tercero)

        End If

    End Sub
    ''' <summary>
    ''' Builds the branch's ancestor path in lbl_patch by following id_sucursal from the selected
    ''' branch up to a branch whose parent is 0, prepending "/name" at each step. Example: C under B
    ''' under root A gives "/C", then "/B/C", then "/A/B/C" when A is reached. A selected branch
    ''' that is itself a root leaves the label empty.
    ''' </summary>
    Sub consulta_padres()
        lbl_patch.Text = ""
        Dim int_id As Integer = bus_sucursal.ValorSeleccionado
        Dim path As String = ""
        Dim dtt As DataTable
        While int_id > 0
            dtt = samm_datos.tablas.f_dtt_ejecutarcomando("select * from ter_sucursal where id=" & int_id & "")

            ' At a root the loop ends: int_id becomes 0 either directly or through the root's
            ' id_sucursal of 0, and the path is written to the label only here.
            If dtt.Rows(0)("id_sucursal") = 0 Then
                If path = "" Then
                    int_id = 0
                    lbl_patch.Text = ""
                Else
                    If path = "" Then
                        path = dtt.Rows(0)("sucursal") & path

                    Else
                        path = "/" & dtt.Rows(0)("sucursal") & path
                    End If
                    lbl_patch.Text = path
                    int_id = dtt.Rows(0)("id_sucursal")
                End If
            End If
            ' This check reads the same row as the root branch above, so for a root it is false
            ' and the loop does not step again.
            If dtt.Rows(0)("id_sucursal") > 0 Then
                If path = "" Then
                    path = "/" & dtt.Rows(0)("sucursal") & path

                Else
                    path = "/" & dtt.Rows(0)("sucursal") & path
                End If
                int_id = dtt.Rows(0)("id_sucursal")

            End If

        End While


    End Sub

    ''' <summary>
    ''' Runs after the branch selection changes; does nothing when no branch is selected. Shows the
    ''' branch's ancestor path and blocked state, narrows the equipment lookup to the branch, and
    ''' points the contact lookup at the branch's contacts.
    ''' </summary>
    Sub s_bus_sucursal(ByVal p_bol_llenarControles As Boolean)
        If bus_sucursal.ValorSeleccionado > 0 Then
            consulta_padres()
            Dim lgc_sucursal As New capadatos.samm_datos.ter_sucursal(bus_sucursal.ValorSeleccionado, -1)
            If lgc_sucursal.a_int_id_estadoTercero > 1 Then
                lbl_sucursalBloqueado.Visible = True
                lbl_sucursalBloqueado.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "sucursalBloqueado") & New capadatos.samm_datos.ter_estadoTercero(lgc_sucursal.a_int_id_estadoTercero, -1).a_str_estadoTercero
            Else
                lbl_sucursalBloqueado.Visible = False
            End If
            If bus_tercero_cliente.ValorSeleccionado > 0 Then
                bus_equipo.a_str_filtroTemporal = "id_tercero=" & bus_tercero_cliente.ValorSeleccionado
                ' With a recursive code the filter uses a prefix LIKE, doubling any single quote,
                ' so equipment in sub-branches also matches; for example code 001002 matches
                ' 001002 and 001002005. Without a code only equipment of this exact branch
                ' matches.
                If lgc_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal += " and ter_sucursal_codigorecursiva like'" & lgc_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal += " and id_sucursal=" & bus_sucursal.ValorSeleccionado
                End If

                bus_equipo.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"
                busContactos.a_str_parametros = "&ter=" & bus_tercero_cliente.ValorSeleccionado & "&suc=" & bus_sucursal.ValorSeleccionado

            Else
                If lgc_sucursal.a_str_codigorecursiva <> "" Then
                    bus_equipo.a_str_filtroTemporal = "  ter_sucursal_codigorecursiva like'" & lgc_sucursal.a_str_codigorecursiva.Replace("'", "''") & "%'"
                Else
                    bus_equipo.a_str_filtroTemporal = " id_sucursal=" & bus_sucursal.ValorSeleccionado

                End If
                bus_equipo.a_str_parametros = "&ter=" & lgc_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado & "&sol=1"

                busContactos.a_str_parametros = "&ter=" & lgc_sucursal.a_int_id_tercero & "&suc=" & bus_sucursal.ValorSeleccionado

            End If

            bus_equipo.s_enlazar()

            If p_bol_llenarControles And a_enu_estadoFormulario = enu_estadoFormulario.ninguno Then
                s_llenarcontroles(lgc_sucursal)
            End If

            ' Contacts linked to the branch become an "id in (…)" filter built by
            ' f_str_campoToComas; the first is preselected only for a new record in state ninguno.
            ' When the branch has no linked contacts, the contact lookup keeps its previous filter
            ' and is not rebound.
            Dim dtt_contactos As DataTable = samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("id_sucursal=" & bus_sucursal.ValorSeleccionado, "", "id_contacto", f_str_empresaActual("ter_contacto"))
            If dtt_contactos.Rows.Count > 0 Then
                busContactos.a_str_filtroTemporal = "id in (" & f_str_campoToComas(dtt_contactos, "id_contacto", ",") & ")"
                If a_enu_estadoFormulario = enu_estadoFormulario.ninguno And a_int_idRegistroSeleccionado = 0 Then
                    busContactos.ValorSeleccionado = dtt_contactos.Rows(0)("id_contacto")
                End If
                busContactos.s_enlazar()
            End If


        End If

    End Sub

#End Region

End Class
