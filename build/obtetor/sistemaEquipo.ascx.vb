' Shows which systems apply to an equipment catalog record, for the catalog as a whole and for
' each of its versions, and saves those choices. s_crearGrilla builds one row per actively linked
' system, a checkbox column for the catalog itself and one column per version. s_enlazarGrilla
' then ticks the boxes that match stored links, so it must run after the grid is built. Saving
' walks the same systems and versions to collect the ticked pairs, and adding a system inserts a
' link and rebinds everything.
Imports capadatos.samm_datos
Imports samm_controles
Imports samm_logica
Imports samm_web.web
Imports System.Data
Imports System.Data.Common
Imports System.Web
Imports System.Web.UI.WebControls
Partial Class controles_cat_inc_sistemaEquipo
    Inherits Componente
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The dynamic columns are rebuilt on every load, before the button handlers run, so that
        ' the checkboxes exist again and their posted state can be read when saving.
        If Me.a_int_idRegistro > 0 Then
            Me.s_crearGrilla()
        End If
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Me.s_guardar()
    End Sub
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Me.s_crearGrilla()
        Me.s_enlazarGrilla()
        ' The search control only offers systems not yet actively linked to this catalog record,
        ' so a system can't be added twice through it.
        Me.bus_sistema.a_str_filtros = "id not in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & p_id & "  and active=1 group by id_sistema)"
    End Sub

    Private Sub s_crearGrilla()
        Dim v_dttVersion As DataTable = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & Me.a_int_idRegistro, "", "id,versionequipo", f_str_empresaActual("cat_catalogo.equipo"))
        Dim v_dttSistemas As DataTable = cat_sistema.f_dttcat_sistemas("id in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & Me.a_int_idRegistro & "  and active=1 group by id_sistema)", "", "id,sistema", f_str_empresaActual("cat_catalogo.equipo"))
        Dim v_clm As BoundField = New BoundField
        Dim v_clmt As TemplateField
        Me.grd_sistemas.Columns.Clear()
        Me.grd_sistemas.Columns.Add(v_clm)
        v_clm.DataField = "sistema"
        v_clmt = New TemplateField
        v_clmt.HeaderText = CType(New cat_catalogo_equipo(Me.a_int_idRegistro, f_int_usuarioActual), cat_catalogo).a_str_catalogo
        ' The catalog-wide column is built with 0 and each version column with that version's id;
        ' the lookups elsewhere find checkboxes by the ID "systemId-versionId", using 0 for this
        ' column.
        v_clmt.ItemTemplate = New checkboxGrilla(0)
        Me.grd_sistemas.Columns.Add(v_clmt)
        Me.grd_sistemas.DataSource = v_dttSistemas
        Dim v_fil As DataRow

        For Each v_fil In v_dttVersion.Rows
            v_clmt = New TemplateField
            v_clmt.HeaderText = CStr(v_fil("versionequipo"))
            v_clmt.ItemTemplate = New checkboxGrilla(CInt(v_fil("id")))
            Me.grd_sistemas.Columns.Add(v_clmt)
        Next
        Me.grd_sistemas.DataBind()
    End Sub

    Private Sub s_enlazarGrilla()
        ' This reads every stored link for the record, active or not; a box is only ever ticked
        ' here, never cleared, so an inactive link leaves its box unchanged.
        Dim v_dttTemp As DataTable = cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("[id_catalogo.equipo]=" & Me.a_int_idRegistro, "", "id_sistema,id_versionequipo,active", f_str_empresaActual("cat_catalogo.equipo"))
        Dim v_fil As DataRow
        Dim v_chb As CheckBox
        For Each v_fil In v_dttTemp.Rows
            For Each v_filGLista As GridViewRow In Me.grd_sistemas.Rows
                ' Each grid row is searched for the pair's checkbox; only the row of the matching
                ' system holds it, so the other rows return Nothing and are skipped.
                v_chb = CType(v_filGLista.FindControl("" & v_fil("id_sistema") & "-" & v_fil("id_versionequipo")), CheckBox)
                If v_chb IsNot Nothing Then
                    If CBool(v_fil("active")) Then
                        v_chb.Checked = True
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub s_guardar()
        Dim v_cat_sistema_catalogo_equipo As cat_sistema_catalogo_equipo = New cat_sistema_catalogo_equipo(f_int_usuarioActual)
        Dim v_str_es As String = v_cat_sistema_catalogo_equipo.f_str_actualizarXcatalogo_equipoXSistema(Me.f_intV_equipoServicio, Me.a_int_idRegistro, f_str_empresaActual("cat_catalogo.equipo"), f_str_licencia(True))
    End Sub
    ''' <summary>
    ''' Returns the ticked pairs as a 2 by n array, row 0 holding system ids and row 1 version ids,
    ''' with 0 meaning the whole catalog. Pairs are stored as columns because ReDim Preserve can
    ''' only grow the last dimension. For example, systems 5 and 7 with version 3, where boxes 5-3
    ''' and 7-0 are ticked, give (0,*) = 5, 7 and (1,*) = 3, 0.
    ''' </summary>
    Private Function f_intV_equipoServicio() As Integer(,)
        Dim v_int As Integer = 0
        Dim v_chb As CheckBox
        Dim v_fil2 As DataRow
        Dim v_dttVersion As DataTable = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & Me.a_int_idRegistro, "", "id,versionequipo", f_str_empresaActual("cat_catalogo.equipo"))
        Dim v_dttSistemas As DataTable = cat_sistema.f_dttcat_sistemas("id in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & Me.a_int_idRegistro & "  and active=1 group by id_sistema)", "", "id,sistema", f_str_empresaActual("cat_catalogo.equipo"))
        ' When nothing is ticked, the array still holds a single column of zeros.
        Dim v_intV_opc(1, 0) As Integer

        For Each v_filGLista As GridViewRow In grd_sistemas.Rows
            For Each v_fil As DataRow In v_dttSistemas.Rows
            For Each v_fil2 In v_dttVersion.Rows
                v_chb = CType(v_filGLista.FindControl("" & v_fil("id") & "-" & v_fil2("id")), CheckBox)
                If v_chb IsNot Nothing Then
                    If v_chb.Checked Then
                        ReDim Preserve v_intV_opc(1, v_int)
                        v_intV_opc(0, v_int) = CInt(v_fil("id"))
                        v_intV_opc(1, v_int) = CInt(v_fil2("id"))
                        v_int += 1
                    End If
                End If
            Next
            ' After the version columns, the catalog-wide box of the same system is checked under
            ' the ID ending in "-0".
            v_chb = CType(v_filGLista.FindControl("" & v_fil("id") & "-0"), CheckBox)
            If v_chb IsNot Nothing Then
                If v_chb.Checked Then
                    ReDim Preserve v_intV_opc(1, v_int)
                    v_intV_opc(0, v_int) = CInt(v_fil("id"))
                    v_intV_opc(1, v_int) = 0
                    v_int += 1
                End If
            End If
            Next
        Next
        Return v_intV_opc
    End Function
    Protected Sub bti_agregar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_agregar.Click
        ' A new link gets only the catalog and the system; no version is set here.
        If Me.bus_sistema.ValorSeleccionado > 0 Then
            Dim v_cat_sistema_catalogo_equipo As New cat_sistema_catalogo_equipo(f_int_usuarioActual)
            v_cat_sistema_catalogo_equipo.a_int_id_catalogo_equipo = Me.a_int_idRegistro
            v_cat_sistema_catalogo_equipo.a_int_id_sistema = Me.bus_sistema.ValorSeleccionado
            v_cat_sistema_catalogo_equipo.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_sistema"), Nothing)
        End If
        ' Clearing and rebinding the search control refreshes its list, so the system just added
        ' is no longer offered.
        Me.bus_sistema.s_limpiar()
        Me.bus_sistema.s_enlazar()
        Me.s_enlazar(Me.a_int_idRegistro)
    End Sub
End Class
