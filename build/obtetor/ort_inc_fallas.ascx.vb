' Shows a tree of falla records for the equipment of one programacion, pre-checks the ones already
' linked to it, and saves the checked set. s_enlazar is the entry point and needs
' m_int_programacion set first. It reads the trazabilidad rows for the report, document and
' equipment, and keeps them in ViewState as m_dtt_eventos. It then passes their id_evento values
' to s_agregarFallas, which rebuilds the tree and checks the matching nodes. The checkbox and the
' accept button both end by calling s_enlazar again, so each of those postbacks rebuilds the tree
' from stored data.
Imports System.Data
Imports System.Web.UI.WebControls

Partial Class controles_ort_inc_fallas
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Kept in ViewState so the id survives postbacks; an unset value reads as 0, which makes
    ''' s_enlazar skip all loading.
    ''' </summary>
    Public Property m_int_programacion() As Integer
        Get
            Return ViewState("m_int_programacion")
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_programacion") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the trazabilidad rows read at the last bind, so s_guardar can hand them to
    ''' f_str_guardarFallas on a later postback.
    ''' </summary>
    Private Property m_dtt_eventos() As DataTable
        Get
            Return ViewState("m_dtt_eventos")
        End Get

        Set(ByVal value As DataTable)
            ViewState("m_dtt_eventos") = value
        End Set
    End Property

    Public Sub s_enlazar()
        Dim _obj_programacion As capadatos.samm_datos.ort_programacion = Nothing
        Dim _obj_reporteTecnico As capadatos.samm_datos.doc_documento_ot = Nothing
        Dim _dtt_fallas As DataTable = Nothing
        Dim _dtr_fila As DataRow
        Dim _str_fallas As String = ""

        chb_fallas.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "verTodasFamilias")
        ' This is only a first setting: when a programacion is loaded,
        ' s_cambiarEstadoControlesFallas sets Enabled again from the report permission.
        bti_aceptar.Enabled = samm_web.web.f_bln_empresaActualEsHoja()

        If m_int_programacion > 0 Then
            _obj_programacion = New capadatos.samm_datos.ort_programacion(m_int_programacion, samm_web.web.f_int_usuarioActual)
            _obj_reporteTecnico = New capadatos.samm_datos.doc_documento_ot(_obj_programacion.a_int_id_documento_ot, samm_web.web.f_int_usuarioActual)

            _dtt_fallas = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades(" id_reporteTecnico=" & _obj_programacion.a_int_id_reporteTecnico & " and id_documento= " & _obj_programacion.a_int_id_documento_ot & " and id_equipo=" & _obj_reporteTecnico.a_int_id_equipo, , "id,id_evento ", samm_web.web.f_str_empresaActual)
            m_dtt_eventos = _dtt_fallas
            ' Builds a list such as "5,9," and then drops the trailing comma to give "5,9", the
            ' form s_enlazarfallas places inside an in(...) filter.
            For Each _dtr_fila In _dtt_fallas.Rows
                _str_fallas &= _dtr_fila("id_evento") & ","
            Next
            If _str_fallas <> "" Then
                _str_fallas = _str_fallas.Remove(_str_fallas.LastIndexOf(","), 1)
            End If

            s_agregarFallas(_str_fallas, _obj_reporteTecnico.a_int_id_equipo)
        End If
        ' The permission check runs only when a programacion was loaded, so with no id the
        ' controls keep the state set above.
        If _obj_programacion IsNot Nothing Then
            s_cambiarEstadoControlesFallas(_obj_programacion.a_int_id_reporteTecnico)
        End If

    End Sub

    Private Sub s_agregarFallas(ByVal p_str_fallas As String, ByVal p_int_equipo As Integer)
        ' The tree must be filled first, because s_enlazarfallas only marks nodes that already
        ' exist.
        s_cargarFallas(p_int_equipo)
        If p_str_fallas <> "" Then
            s_enlazarfallas(p_str_fallas)
        End If
    End Sub

    Private Sub s_cargarFallas(ByVal p_int_equipo As Integer)
        Dim _obj_equipo As New capadatos.samm_datos.equ_equipo(p_int_equipo, samm_web.web.f_int_usuarioActual)
        Dim _trn_arbol As TreeNode = Nothing
        trv_fallas.Nodes.Clear()
        Dim _dtt_fallas As DataTable = Nothing

        ' When checked, every falla of the empresa is listed; when unchecked, only fallas linked
        ' through an active row to the equipment's catalog family are listed.
        If chb_fallas.Checked Then
            _dtt_fallas = capadatos.samm_datos.equ_falla.f_dttequ_fallas(, , "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", samm_web.web.f_str_empresaActual("equ_falla"))
        Else
            Dim _obj_catalogo_equipo As New capadatos.samm_datos.cat_catalogo_equipo(_obj_equipo.a_int_id_catalogo_equipo, -1)

            _dtt_fallas = capadatos.samm_datos.equ_falla.f_dttequ_fallas(" id in (select id_falla from equ_familia_falla where active = 1 and  id_familia=" & _obj_catalogo_equipo.a_int_id_familia & ") ", , "id,falla + ' - ' +equ_tipofalla_tipofalla as Falla", samm_web.web.f_str_empresaActual("equ_falla"))
        End If
      

        If Not _dtt_fallas Is Nothing And _dtt_fallas.Rows.Count > 0 Then
            Dim _dtr_fila As DataRow

            For Each _dtr_fila In _dtt_fallas.Rows
                ' The node value is the falla id, which s_enlazarfallas and f_intV_listaFallas
                ' read back as an integer.
                _trn_arbol = New TreeNode(_dtr_fila("falla").ToString, _dtr_fila("id"))
                _trn_arbol.Target = "_blank"
                _trn_arbol.NavigateUrl = samm_web.web.f_str_sitioWeb() & "/forms/equ/equ_falla.aspx?id=" & _dtr_fila("id")
                trv_fallas.Nodes.Add(_trn_arbol)
            Next

            ' The panel and the accept button are shown only when at least one falla was found.
            pnl_fallas.Visible = True
            bti_aceptar.Visible = True

        Else
            bti_aceptar.Visible = False
            pnl_fallas.Visible = False
        End If
    End Sub

    'p_str_fallas: los ids de las fallas separados por coma
    Private Sub s_enlazarfallas(ByVal p_str_fallas As String)
        ' The ids received are event ids, and each event's id_falla is compared with the node
        ' values; for example, event 9 with id_falla 3 checks the node whose value is 3.
        Dim _dtt_eventos As DataTable = capadatos.samm_datos.dis_evento.f_dttdis_eventos("id in(" & p_str_fallas & ")", , "id,id_falla ", samm_web.web.f_str_empresaActual)
        Dim _dtr_fila As DataRow
        Dim _trn_arbol As TreeNode
        For Each _dtr_fila In _dtt_eventos.Rows
            For Each _trn_arbol In trv_fallas.Nodes
                If CInt(_dtr_fila("id_falla")) = CInt(_trn_arbol.Value) Then
                    _trn_arbol.Checked = True
                End If

            Next

        Next
    End Sub

    ''' <summary>
    ''' Only top-level nodes are scanned, which covers the whole tree because s_cargarFallas adds no
    ''' child nodes.
    ''' </summary>
    Public Function f_intV_listaFallas() As Integer()
        Dim _arl_lista As New ArrayList
        Dim _trn_arbol As TreeNode

        For Each _trn_arbol In trv_fallas.Nodes
            If _trn_arbol.Checked Then
                _arl_lista.Add(CInt(_trn_arbol.Value))
            End If
        Next

        Return _arl_lista.ToArray(GetType(Integer))
    End Function

    Private Sub s_guardar()
        lbl_mensaje.Text = samm_logica.Reporte.f_str_guardarFallas(f_intV_listaFallas(), New capadatos.samm_datos.ort_programacion(m_int_programacion, samm_web.web.f_int_usuarioActual), m_dtt_eventos)
        ' An empty string from the save is replaced by the success text from the resource file;
        ' any other returned text is shown as it is.
        If lbl_mensaje.Text = "" Then
            lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria")
        Else
            lbl_mensaje.Visible = True
        End If

    End Sub

    Private Sub s_cambiarEstadoControlesFallas(ByVal p_int_reporte As Integer)
        ' One permission flag enables or disables the tree, the accept button and the checkbox
        ' together.
        Dim _bol_estado As Boolean = samm_logica.Reporte.f_bol_puedereportar(p_int_reporte, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual)
        trv_fallas.Enabled = _bol_estado
        bti_aceptar.Enabled = _bol_estado
        chb_fallas.Enabled = _bol_estado
    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        ' Rebinding after the save reloads m_dtt_eventos, so the next save works against the new
        ' rows.
        s_guardar()
        s_enlazar()
    End Sub

    Protected Sub chb_fallas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_fallas.CheckedChanged
        ' The tree is rebuilt for the new checkbox state; check marks come back from the stored
        ' events, not from the nodes checked before the toggle.
        s_enlazar()
    End Sub
End Class
