' Lists open requests (state code not CER or CAN) in a paged grid for the current user. The
' default view starts from work orders scheduled to the user in ort_programacion. It keeps the
' requests linked to those orders whose client has the user as an active contact, and drops that
' contact condition when nothing matches. Ticking chb_verTodas switches to every open request of
' those clients, falling back to every open request when there are none. Each row also shows the
' prefix, number and id of one linked work order, taken by top 1 subqueries.
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_web.web

Partial Public Class mob_app_sols
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

#Region "Eventos"

    ''' <summary>
    ''' Only the first request binds here; on postbacks the checkbox and paging handlers rebind.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Call s_inicializarControles()
            ' Starts with the schedule-based view, which matches the checkbox being unchecked at
            ' first.
            Call s_bindSolicitudes(False)
        End If
    End Sub

    Private Sub s_inicializarControles()
        'Inicializa las etiquetas.
        Me.HyperLink1.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        Me.chb_verTodas.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "verTodas")
    End Sub

    ''' <summary>
    ''' Every branch requests the same column list, so the grid layout does not depend on which
    ''' query fed it. Each first query falls back to a wider one when it returns no rows, so the
    ''' grid is empty only when the wider query is empty too.
    ''' </summary>
    Public Sub s_bindSolicitudes(ByVal p_bol_verTodas As Boolean)
        With Me.grvSolicitudes
            If p_bol_verTodas Then
                Dim m_dtt_solicitudes As DataTable = doc_documento_solicitud.f_dttdoc_documento_solicitudes("doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN' and doc_documento_solicitud_id_tercero_cliente in (select id_tercero from ter_contacto where ter_contacto.active=1 and id_usuario=" & f_int_usuarioActual() & ")", "fechaModificacion desc", "id as [id],doc_documento_solicitud_prefijo as [prefijo],(select top 1 prefijo + ' - ' + convert(varchar,documento_numero) from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [prefijo_OT],(select top 1 doc_documento.id from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [id_OT],doc_documento_solicitud_documento_numero as [numero],doc_documento_solicitud_ter_tercero_cliente_tercero as Cliente,equ_equipo_equipo as Equipo", f_str_empresaActual("doc_documento.solicitud"))

                ' If the user is a contact of no client with open requests, all open requests are
                ' shown instead.
                If m_dtt_solicitudes.Rows.Count > 0 Then
                    .DataSource = m_dtt_solicitudes
                Else
                    .DataSource = doc_documento_solicitud.f_dttdoc_documento_solicitudes("doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'", "fechaModificacion desc", "id as [id],doc_documento_solicitud_prefijo as [prefijo],(select top 1 prefijo + ' - ' + convert(varchar,documento_numero) from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [prefijo_OT],(select top 1 doc_documento.id from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [id_OT],doc_documento_solicitud_documento_numero as [numero],doc_documento_solicitud_ter_tercero_cliente_tercero as Cliente,equ_equipo_equipo as Equipo", f_str_empresaActual("doc_documento.solicitud"))
                End If
            Else
                'Antes que nada debo buscar las solicitudes asociados a programaciones.
                Dim m_dtt_ots As DataTable = doc_documento_ot.f_dttdoc_documento_otes("id in (select [id_documento.ot] from ort_programacion where id_usuario=" & f_int_usuarioActual() & ") and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_ot_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'", "", "doc_documento_ot_id_documento as id_documento", f_str_empresaActual("doc_documento"))
                ' The id_documento values are placed in the id in (...) lists below as request
                ' ids. An empty result becomes 0 so the SQL list is never empty.
                Dim m_str_ots As String = Miscelanea.f_str_campoToComas(m_dtt_ots, "id_documento", ",")
                Dim m_dtt_solicitudes As DataTable = doc_documento_solicitud.f_dttdoc_documento_solicitudes("doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN'and doc_documento_solicitud_id_tercero_cliente in (select id_tercero from ter_contacto where ter_contacto.active=1 and id_usuario=" & f_int_usuarioActual() & ")" & " and id in (" & IIf(m_str_ots = "", "0", m_str_ots) & ") ", "fechaModificacion desc", "id as [id],doc_documento_solicitud_prefijo as [prefijo],(select top 1 prefijo + ' - ' + convert(varchar,documento_numero) from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [prefijo_OT],(select top 1 doc_documento.id from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [id_OT],doc_documento_solicitud_documento_numero as [numero],doc_documento_solicitud_ter_tercero_cliente_tercero as Cliente,equ_equipo_equipo as Equipo", f_str_empresaActual("doc_documento.solicitud"))

                If m_dtt_solicitudes.Rows.Count > 0 Then
                    .DataSource = m_dtt_solicitudes
                Else
                    ' This fallback keeps the schedule link but drops the client-contact
                    ' condition.
                    .DataSource = doc_documento_solicitud.f_dttdoc_documento_solicitudes("doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CER' and doc_documento_solicitud_doc_estadoTipodocumento_estadotipodocumento_codigo<>'CAN' and id in (" & IIf(m_str_ots = "", "0", m_str_ots) & ") ", "fechaModificacion desc", "id as [id],doc_documento_solicitud_prefijo as [prefijo],(select top 1 prefijo + ' - ' + convert(varchar,documento_numero) from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [prefijo_OT],(select top 1 doc_documento.id from [doc_documento] inner join [doc_documento.ot] on doc_documento.id=[doc_documento.ot].id where id_documento=view_doc_documento_solicitud.id) as [id_OT],doc_documento_solicitud_documento_numero as [numero],doc_documento_solicitud_ter_tercero_cliente_tercero as Cliente,equ_equipo_equipo as Equipo", f_str_empresaActual("doc_documento.solicitud"))
                End If
            End If

            .DataBind()
        End With
    End Sub

    ''' <summary>
    ''' Rebinds with the new checkbox state, leaving PageIndex as it was.
    ''' </summary>
    Protected Sub chb_verTodas_CheckedChanged(sender As Object, e As EventArgs) Handles chb_verTodas.CheckedChanged
        Call s_bindSolicitudes(chb_verTodas.Checked)
    End Sub

    Protected Sub grvSolicitudes_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grvSolicitudes.PageIndexChanging
        ' The grid is bound from code, so a page change must set PageIndex and then rebind.
        ' Passing the checkbox state keeps the same view across pages.
        Me.grvSolicitudes.PageIndex = e.NewPageIndex
        Call s_bindSolicitudes(chb_verTodas.Checked)
    End Sub

#End Region


End Class
