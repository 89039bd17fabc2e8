' Edits which home-page blocks a profile shows. s_enlazar loads every block into a checkbox list
' and drops the reminder block when the current company does not use reminders. It then checks the
' blocks the profile already has active. The save button sends all checked block ids to
' seg_perfil_bloqueHome in one call. The profile id is kept in ViewState so it survives the
' postback that triggers saving.
Imports System.Data.SqlClient
Imports System.Web.Security
Imports System.Web.HttpServerUtility
Imports capadatos.samm_datos
Imports samm_logica

Partial Class controles_seguridad_inc_bloqueHome
    Inherits Componente
#Region "Campos"
    Private a_dtt_bloqueHome As DataTable
#End Region

#Region "Propiedades"
    Public Property a_int_idPerfil() As Integer
        Get
            Return ViewState("a_int_idPerfil")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idPerfil") = value
        End Set
    End Property
#End Region

#Region "Eventros"
    Protected Sub btn_acepta_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_acepta.Click
        s_guardar()
    End Sub
#End Region
#Region "Sobrecargas"
    Public Overrides Sub s_enlazar(ByVal p_int_idperfil As Integer)
        MyBase.s_enlazar(p_int_idperfil)
        Dim t_bol_recordatorio As Boolean = Documento.f_bol_usarRecordatorios(samm_web.web.f_str_empresaActual)
        a_int_idPerfil = p_int_idperfil
        a_dtt_bloqueHome = gui_bloqueHome.f_dttgui_bloqueHomes("", "", "", "")
        a_dtt_bloqueHome.DefaultView.RowStateFilter = DataViewRowState.CurrentRows
        ' This filter only tests whether a 'recordatorio' row exists. It is replaced or cleared
        ' below before any row is read.
        a_dtt_bloqueHome.DefaultView.RowFilter = "bloqueHome='recordatorio'"

        If a_dtt_bloqueHome.DefaultView.ToTable.Rows.Count > 0 Then 'Si hay un registro recordatorio muestro o filtro la lista completa
            If Not t_bol_recordatorio Then
                ' Without reminders, the table is swapped for a copy that excludes that block, so
                ' the loop never adds it.
                a_dtt_bloqueHome.DefaultView.RowFilter = "bloqueHome<>'recordatorio'"
                a_dtt_bloqueHome = a_dtt_bloqueHome.DefaultView.ToTable
            Else
                a_dtt_bloqueHome.DefaultView.RowFilter = ""
            End If
        End If
        cbl_bloquesHome.Items.Clear()
        Dim t_lsi_bloque As ListItem
        ' The loop reads the table's rows directly, so a RowFilter left on the default view does
        ' not change which blocks are listed.
        For Each t_dtw_fila As DataRow In a_dtt_bloqueHome.Rows
            t_lsi_bloque = New ListItem(t_dtw_fila.Item("bloqueHome").ToString, CInt(t_dtw_fila.Item("id")))
            cbl_bloquesHome.Items.Add(t_lsi_bloque)
        Next
        s_seleccionarBloques()
    End Sub

#End Region
#Region "Metodos"
    Private Sub s_seleccionarBloques()
        Dim t_dtt_blosueSel As DataTable
        Dim t_str_condicion As String
        t_str_condicion = "id_perfil=" & a_int_idPerfil
        t_dtt_blosueSel = seg_perfil_bloqueHome.f_dttseg_perfil_bloqueHomes(t_str_condicion, "", "id_bloquehome, active", "")
        For Each t_dtr_filaSel As DataRow In t_dtt_blosueSel.Rows
            ' A block is checked only when its profile link is active and the block exists in the
            ' list. Links to a dropped reminder block are therefore skipped.
            If CBool(t_dtr_filaSel("active") And (Not cbl_bloquesHome.Items.FindByValue(t_dtr_filaSel("id_bloquehome")) Is Nothing)) Then
                cbl_bloquesHome.Items.FindByValue(t_dtr_filaSel("id_bloquehome")).Selected = True
            End If
        Next
    End Sub
    Private Sub s_guardar()
        Dim t_obj_bloquePerfil As seg_perfil_bloqueHome
        Dim t_str_res As String
        Dim t_int_idUsuario As Integer
        t_int_idUsuario = samm_web.web.f_int_usuarioActual
        t_obj_bloquePerfil = New seg_perfil_bloqueHome(t_int_idUsuario)
        ' The profile, company and license are sent together with the full array of checked ids.
        t_str_res = t_obj_bloquePerfil.f_str_actualizarXperfil(f_intV_crearLista, a_int_idPerfil, samm_web.web.f_str_empresaActual, samm_web.web.f_str_licencia(True))

    End Sub
    Private Function f_intV_crearLista() As Integer()
        ' Dim (0) creates a one-element array, and shrinking its upper bound to -1 leaves it
        ' empty, so a save with nothing checked passes zero elements. Each checked item grows the
        ' array by one. With items 3 and 7 checked, the result is {3, 7}.
        Dim t_intV_bloques(0) As Integer
        ReDim Preserve t_intV_bloques(UBound(t_intV_bloques) - 1)
        For Each t_lsi_bloque As ListItem In cbl_bloquesHome.Items
            If t_lsi_bloque.Selected Then
                ReDim Preserve t_intV_bloques(UBound(t_intV_bloques) + 1)
                t_intV_bloques(UBound(t_intV_bloques)) = CInt(t_lsi_bloque.Value)
            End If
        Next
        Return t_intV_bloques
    End Function

#End Region

End Class
