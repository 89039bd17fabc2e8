' Lists the versions of one selected equipment in a custom grid and manages the buttons that act
' on the selected version. s_enlazar stores the equipment id, wires the client-side popups for
' creating and sharing, binds the grid and resets the state with permission checks. The edit and
' delete permissions are read once into view state and applied only when a row is selected.
' Sorting, paging and deleting clear the selection and disable the row buttons again, and deleting
' marks the version inactive through the data layer.
Imports samm_logica
Imports capadatos
Imports samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class controles_cat_inc_versiones
    Inherits Componente
    ''' <summary>
    ''' Registro seleccionado en la grilla
    ''' </summary>
    ''' <value>int</value>
    ''' <returns>int</returns>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' Reads as 0 until a value has been stored.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Equipo seleccionado
    ''' </summary>
    ''' <value>int</value>
    ''' <returns>int</returns>
    ''' <remarks>
    ''' Fecha: Abril 15 del 2011
    ''' </remarks>
    Public Property a_int_idEquipoSeleccionado() As Integer
        Get
            Return ViewState("a_int_idEquipoSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idEquipoSeleccionado") = value
        End Set
    End Property

    ''' <summary>
    ''' Determina si se puede eliminar o no
    ''' </summary>
    ''' <value>bool</value>
    ''' <returns>bool</returns>
    ''' <remarks>
    ''' Fecha: Abril 14 del 2011
    ''' </remarks>
    Private Property m_bln_puedeEliminar() As Boolean
        Get
            ' A missing entry reads as False, so deletion stays disabled until
            ' s_estadoInicial(True) has stored the permission.
            Return ViewState("m_bln_puedeEliminar")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bln_puedeEliminar") = value
        End Set
    End Property

    ''' <summary>
    ''' Determina si se puede editar o no
    ''' </summary>
    ''' <value>bool</value>
    ''' <returns>bool</returns>
    ''' <remarks>
    ''' Fecha: Abril 14 del 2011
    ''' </remarks>
    Private Property m_bln_puedeEditar() As Boolean
        Get
            Return ViewState("m_bln_puedeEditar")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bln_puedeEditar") = value
        End Set
    End Property

    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        ' After s_estadoInicial this is -1, so the guard below does nothing when no row is
        ' selected.
        Dim int_idVersion As Integer = grd_version.a_int_valorSeleccionado

        If int_idVersion > 0 Then
            Dim str_respuesta As String = ""
            Dim versiones As New samm_datos.cat_versionEquipo(web.f_int_usuarioActual)
            versiones.a_int_id = int_idVersion
            ' Deleting sets the active flag to False and saves it through f_strActivar.
            versiones.a_bol_active = False
            str_respuesta = versiones.f_strActivar(Nothing)
            ' A non-empty reply is raised as an exception; on success the grid is rebound and the
            ' selection and buttons are reset.
            If str_respuesta <> "" Then
                Throw New Exception(str_respuesta)
            Else

                s_enlazarGrilla()
                s_estadoInicial()
            End If
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Ordenar
        ' Sorting reorders the rows, so the selection and the row buttons are cleared.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Paginar
        ' Paging changes the visible rows, so the selection is cleared just as it is after
        ' sorting.
        s_estadoInicial()
    End Sub

    Protected Sub grd_contacto_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_version.Seleccionar
        ' The command argument carries the selected version id, used in both client links below.
        Dim crearOeditar As Integer = CType(e, CommandEventArgs).CommandArgument
        ' Applies the permissions cached by s_estadoInicial(True) instead of querying them on each
        ' selection.
        btn_editar.Enabled = m_bln_puedeEditar
        btnEliminar.Enabled = m_bln_puedeEliminar
        btn_equipos.Enabled = True
        ' For version 7 of equipment 40 the popup receives "&id=7&ce=40"; return false keeps the
        ' click from posting back.
        btn_editar.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','' ,'' ,'' ,'&id=" & crearOeditar & "&ce=" & a_int_idEquipoSeleccionado & "');return false;"
        ' Opens the equipment page filtered by this version in a new window.
        btn_equipos.OnClientClick = "window.open('../equ/equ_equipo.aspx?v=" & crearOeditar & "','_blank');return false;"
    End Sub
    ''' <summary>
    ''' Enlaza la grilla con su respectivo listado
    ''' </summary>
    ''' <remarks>
    ''' Fecha: Abril 14/ 2011
    ''' </remarks>
    Public Sub s_enlazarGrilla()
        ' Filters versions by the stored equipment id, ordered by versionEquipo.
        Dim listado As DataTable = samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idEquipoSeleccionado, "versionEquipo", "", web.f_str_empresaActual("cat_versionEquipo"))
        grd_version.s_enlazar(listado, False)

    End Sub

    ''' <summary>
    ''' Inicializa el estado de los controles
    ''' </summary>
    ''' <remarks>
    ''' Fecha: Marzo 04 / 2011
    ''' </remarks>
    Public Sub s_estadoInicial(Optional ByVal p_bln_establecerPermisos As Boolean = False)
        ' Clears both the control's own selection and the grid's selected index and value, and
        ' disables the three buttons that need a selected row.
        a_int_idRegistroSeleccionado = -1
        grd_version.a_int_indiceSeleccionado = -1
        grd_version.a_int_valorSeleccionado = -1
        btn_equipos.Enabled = False
        btn_editar.Enabled = False
        btnEliminar.Enabled = False
        ' Permissions are queried only when asked; s_enlazar passes True, while the other callers
        ' keep the cached flags.
        If p_bln_establecerPermisos Then
            btnNuevo.Enabled = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "crear")
            If btnNuevo.Enabled Then
                ' Creating also needs Aplicacion.f_bol_esEmpresaHoja to return True for the
                ' current company.
                btnNuevo.Enabled = Aplicacion.f_bol_esEmpresaHoja(web.f_str_empresaActual("cat_versionEquipo"))
            End If
            btiCompartir.Enabled = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "compartir")
            m_bln_puedeEditar = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "editar")
            m_bln_puedeEliminar = a_obj_seg.f_bln_tienePermiso("cat_versionEquipo", "eliminar")
        End If

    End Sub

    ''' <summary>
    ''' Define las características de enlazamiento de la página con los datos de la db
    ''' </summary>
    ''' <param name="p_int_idRegistroSeleccionado"></param>
    ''' <remarks>
    ''' Fecha: Mayo 3 Del 2011
    ''' </remarks>
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)
        ' A non-positive id leaves the control as it was apart from the base call.
        If p_int_idRegistroSeleccionado > 0 Then
            a_int_idEquipoSeleccionado = p_int_idRegistroSeleccionado
            ' The new-version popup receives the equipment id as ce.
            btnNuevo.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','' ,'' ,'' ,'&ce=" & a_int_idEquipoSeleccionado & "');return false;"
            btiCompartir.OnClientClick = "popup_ventanaNuevo('cat_versionEquipo','com');return false;"
            s_enlazarGrilla()
            s_estadoInicial(True)
        End If
    End Sub

    Protected Sub btiActualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiActualizar.Click
        ' Rebinds without resetting, so the row buttons keep their current state.
        s_enlazarGrilla()
    End Sub

End Class
