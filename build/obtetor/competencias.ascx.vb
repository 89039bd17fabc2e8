' Edits, for one user, which equipment and service-type pairs are active, shown as a grid with one
' row per equipment entry and one checkbox column per service type. s_enlazar stores the user id
' and binds the family finder. Choosing a family stores its id, and the grid is then limited to
' that family's equipment; with no family chosen it shows only families where the user already has
' active pairs. Because the columns are built in code, every request rebuilds the grid and then
' re-ticks the stored pairs. Saving reads the ticked boxes back as id pairs and stores them per
' family through the data layer.
Imports System.Web.UI.WebControls



Partial Class controles_seguridad_inc_competencias
    Inherits Componente

#Region "propiedades"
    Private m_dtt_familia As DataTable

    ''' <summary>
    ''' The user and family ids live in ViewState so that they survive postbacks. A value that was
    ''' never set reads as 0, and 0 for the family means no family is chosen.
    ''' </summary>
    Public Property a_int_idUsuario() As Integer
        Get
            Return ViewState("a_int_idUsuario")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idUsuario") = value
        End Set
    End Property

    Public Property a_int_idFamilia() As Integer
        Get
            Return ViewState("a_int_idFamilia")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idFamilia") = value
        End Set
    End Property

#End Region


#Region "Metodos y Funciones"


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        ' Turned off so the grid shows only the columns that s_enlazarGrilla adds in code.
        Me.grd_equipoServicio.AutoGenerateColumns = False
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Either branch rebuilds the grid and re-ticks it. The template columns are created in
        ' code, so they have to exist again on each request before the checkboxes can be read or
        ' set.
        If a_int_idFamilia > 0 And a_int_idUsuario > 0 Then

            s_enlazarGrilla()
            s_actualizarCheck()
        Else
            s_enlazarGrilla()
            s_actualizarCheck()
        End If

    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        ' The save reads the boxes as they were posted. The grid is rebuilt only afterwards, so
        ' the ticks shown then come from the stored data.
        Me.s_guardar()
        s_enlazarGrilla()
        s_actualizarCheck()
    End Sub
    Protected Sub bus_familia_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_familia.seleccionar
        ' A selection of 0 or less clears the family, which goes back to showing only the families
        ' where the user has active pairs.
        If (Me.bus_familia.ValorSeleccionado > 0) Then

            Me.a_int_idFamilia = Me.bus_familia.ValorSeleccionado

            s_enlazarGrilla()
            ' Ticks are applied only once a user has been bound, because with a user id of 0 there
            ' are no stored pairs to show.
            If (Me.a_int_idUsuario > 0) Then
                s_actualizarCheck()
            End If

        Else

            Me.a_int_idFamilia = 0

            s_enlazarGrilla()
            s_actualizarCheck()
        End If
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idUsuario As Integer)
        MyBase.s_enlazar(p_int_idUsuario)

        Me.a_int_idUsuario = p_int_idUsuario

        ' Binds the family finder, sets the user and then builds and ticks the grid, so the
        ' control is ready in a single call.
        Me.bus_familia.s_enlazar()

        m_dtt_familia = capadatos.samm_datos.gen_familia.f_dttgen_familias("", "", "id, familia, id_familia", samm_web.web.f_str_empresaActual("gen_familia"))
        s_enlazarGrilla()

        s_actualizarCheck()

    End Sub


    ''' <summary>
    ''' Builds the grid data, then one bound text column, then one template column per service type,
    ''' then binds it. After binding it wires the header checkboxes and adds a family tooltip to
    ''' each row.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim dta_equipoServicio As DataTable


        If Me.a_int_idFamilia > 0 Then
            dta_equipoServicio = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & Me.a_int_idFamilia, "cat_catalogo_equipo_id_familia", "", samm_web.web.f_str_empresaActual())
        Else
            Dim dta_beldevia As DataTable
            Dim dtr_beldevia As DataRow
            Dim str_beldevia As String


            dta_beldevia = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active = 1 and id_usuario = " & Me.a_int_idUsuario, "[cat_catalogo_equipo_id_familia]", "distinct [cat_catalogo_equipo_id_familia]", samm_web.web.f_str_empresaActual())

            ' The list starts with -1 so the IN clause is never empty. For example, families 4 and
            ' 9 give "-1,4,9", and a user with no active pairs gives "-1".
            str_beldevia = "-1"
            For Each dtr_beldevia In dta_beldevia.Rows
                str_beldevia = str_beldevia & "," & dtr_beldevia("cat_catalogo_equipo_id_familia")
            Next

            dta_equipoServicio = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia in ( " & str_beldevia & " )", "cat_catalogo_equipo_id_familia", "", samm_web.web.f_str_empresaActual())
        End If

        Dim dta_tipoServicio As DataTable
        dta_tipoServicio = capadatos.samm_datos.gen_tipoServicio.f_dttListagen_tipoServicios(samm_web.web.f_str_empresaActual())

        ' The columns are cleared first, because this method runs on every request and would
        ' otherwise keep adding copies of them.
        Me.grd_equipoServicio.Columns.Clear()

        Me.grd_equipoServicio.DataSource = dta_equipoServicio

        Dim bfd_equipoServicio As New BoundField
        bfd_equipoServicio.DataField = dta_equipoServicio.Columns("catalogo.equipo").ColumnName

        Me.grd_equipoServicio.Columns.Add(bfd_equipoServicio)

        Dim tfd_equipoServicio As TemplateField
        Dim dtr_tituloColumnaServicio As DataRow
        ' The header of each column shows the service type name, and its item template is given
        ' the service type id. s_actualizarCheck later finds a row checkbox by an id of the form
        ' equipment id, dash, service id, e.g. "12-3".
        For Each dtr_tituloColumnaServicio In dta_tipoServicio.Rows
            tfd_equipoServicio = New TemplateField
            tfd_equipoServicio.HeaderTemplate = New samm_controles.checkboxTituloGrilla(CType((dtr_tituloColumnaServicio("gen_tiposervicio")), String))
            tfd_equipoServicio.ItemTemplate = New samm_controles.checkboxGrilla(CType((dtr_tituloColumnaServicio("id")), Integer))

            Me.grd_equipoServicio.Columns.Add(tfd_equipoServicio)
        Next

        Me.grd_equipoServicio.DataBind()

        Dim dtr_tiposervicio As DataRow
        For Each dtr_tiposervicio In dta_tipoServicio.Rows
            ' The header row exists only when the grid has rows, so the header checkboxes are
            ' looked up only in that case.
            If Me.grd_equipoServicio.Rows.Count > 0 Then
                ' The header checkbox is found by "chb_seleccionar_" plus the service type name.
                ' Its click calls the page script cambiarEstadoChecksXColumna with its own client
                ' id and the grid's client id.
                DirectCast(Me.grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtr_tiposervicio("gen_tiposervicio")), CheckBox).Attributes("onclick") = "cambiarEstadoChecksXColumna('" & DirectCast(Me.grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtr_tiposervicio("gen_tiposervicio")), CheckBox).ClientID & "','" & Me.grd_equipoServicio.ClientID & "');"

                ' Parent.Parent climbs from the checkbox to the header cell that holds it, so the
                ' styles apply to the whole cell.
                DirectCast(DirectCast(Me.grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtr_tiposervicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("text-align") = "left"
                DirectCast(DirectCast(Me.grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtr_tiposervicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("white-space") = "nowrap"
                DirectCast(DirectCast(Me.grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtr_tiposervicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("line-height") = "2"

            End If
        Next

        Dim r As GridViewRow, str_idFamilia As String, obj_familia As capadatos.samm_datos.gen_familia = Nothing
        For Each r In Me.grd_equipoServicio.Rows
            ' Each grid row is matched to the data row at the same index in the bound DataTable,
            ' and only rows with a positive id get a tooltip.
            If DirectCast(Me.grd_equipoServicio.DataSource, DataTable).Rows(r.RowIndex)("id") > (0) Then
                str_idFamilia = DirectCast(Me.grd_equipoServicio.DataSource, DataTable).Rows(r.RowIndex)("cat_catalogo_equipo_id_familia")
                obj_familia = Nothing
                ' A family object is built from the row's family id, and its name is used after
                ' the resource label in the first cell's tooltip.
                obj_familia = New capadatos.samm_datos.gen_familia(CType(str_idFamilia, Integer), -1)

                r.Cells(0).ToolTip = (samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia") + " : " + obj_familia.a_str_familia)
            End If
        Next


    End Sub

    ''' <summary>
    ''' Only ever sets Checked to True. It relies on the grid having just been rebuilt, so any box
    ''' without an active stored pair stays unticked.
    ''' </summary>
    Private Sub s_actualizarCheck()

        Dim dta_beldevia As DataTable
        Dim dtr_beldevia As DataRow

        Dim dtr_equipoServicio As GridViewRow
        Dim chk_equipoServicio As CheckBox


        If Me.a_int_idFamilia > 0 Then
            ' With a family chosen, only that family's stored pairs for the user are read. The
            ' active flag is checked per row in the loop below.
            dta_beldevia = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("id_usuario = " & Me.a_int_idUsuario & "and [cat_catalogo_equipo_id_familia]=" & Me.a_int_idFamilia, "[cat_catalogo_equipo_id_familia]", "active, id_tiposervicio, [id_catalogo.equipo]", samm_web.web.f_str_empresaActual())
            For Each dtr_beldevia In dta_beldevia.Rows
                ' Every stored pair is looked up in every grid row. FindControl returns Nothing in
                ' rows that do not hold that equipment, and those rows are skipped.
                For Each dtr_equipoServicio In Me.grd_equipoServicio.Rows
                    chk_equipoServicio = DirectCast(dtr_equipoServicio.FindControl("" & dtr_beldevia("id_catalogo.equipo") & "-" & dtr_beldevia("id_tiposervicio")), CheckBox)
                    If chk_equipoServicio IsNot Nothing Then
                        If (CBool(dtr_beldevia("active"))) Then
                            chk_equipoServicio.Checked = True
                        End If
                    End If
                Next
            Next
        Else
            Dim dta_equipoOServicio As DataTable
            Dim dtr_equipoOServicio As DataRow

            ' With no family chosen, all of the user's stored pairs are read, because the grid
            ' then shows all of the user's active families.
            dta_equipoOServicio = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("id_usuario = " & Me.a_int_idUsuario, "", "active, id_tiposervicio, [id_catalogo.equipo]", samm_web.web.f_str_empresaActual())
            For Each dtr_equipoOServicio In dta_equipoOServicio.Rows
                For Each dtr_equipoServicio In Me.grd_equipoServicio.Rows
                    chk_equipoServicio = DirectCast(dtr_equipoServicio.FindControl("" & dtr_equipoOServicio("id_catalogo.equipo") & "-" & dtr_equipoOServicio("id_tiposervicio")), CheckBox)
                    If chk_equipoServicio IsNot Nothing Then
                        If (CBool(dtr_equipoOServicio("active"))) Then
                            chk_equipoServicio.Checked = True
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub s_guardar()

        Dim str_mensaje As String
        ' With a family chosen, the ticked pairs are sent as one update for that family.
        If Me.a_int_idFamilia > 0 Then

            str_mensaje = New capadatos.samm_datos.seg_usuario_catalogo_equipo(samm_web.web.f_int_usuarioActual()).f_str_actualizarXusuarioXtipoServicio(Me.f_intV_equipoServicio(), Me.a_int_idUsuario, Me.a_int_idFamilia, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), samm_web.web.f_str_licencia(True))
        Else
            Dim int_idFamilia As Integer
            Dim dta_equipoOServicio As DataTable
            Dim dtr_equipoOServicio As DataRow

            ' With no family chosen, one update is sent for each family where the user has active
            ' pairs. Each update gets only the ticked boxes for that family's equipment.
            dta_equipoOServicio = capadatos.samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("active = 1 and id_usuario = " & Me.a_int_idUsuario, "[cat_catalogo_equipo_id_familia]", "distinct [cat_catalogo_equipo_id_familia]", samm_web.web.f_str_empresaActual())
            For Each dtr_equipoOServicio In dta_equipoOServicio.Rows

                int_idFamilia = CType(dtr_equipoOServicio("cat_catalogo_equipo_id_familia"), Integer)
                str_mensaje = New capadatos.samm_datos.seg_usuario_catalogo_equipo(samm_web.web.f_int_usuarioActual()).f_str_actualizarXusuarioXtipoServicio(Me.f_intV_equipoServicios(int_idFamilia), Me.a_int_idUsuario, int_idFamilia, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), samm_web.web.f_str_licencia(True))

            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns a 2 by n array: row 0 holds equipment ids and row 1 holds service type ids. For
    ''' example, ticks on "12-3" and "15-1" give {{12, 15}, {3, 1}}.
    ''' </summary>
    Private Function f_intV_equipoServicio() As Integer(,)
        Dim dta_equipo As DataTable = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & CType(Me.a_int_idFamilia, String), "", "id", samm_web.web.f_str_empresaActual())
        Dim dta_servicio As DataTable = capadatos.samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", samm_web.web.f_str_empresaActual())
        Dim int_i As Int32 = 0
        '---- se define con 2 dimensiones, la primera define la dimencion del arreglo que hace referencia a los datos que se generan al seleccionar las casillas de chequeo
        '     la segunda dimencion define el tamanho de chequeos marcados que se sobre escribe en la variable int_i al seleccionar una casilla de chequeo
        Dim int_v_equipoServicio(1, 0) As Integer
        Dim chk_equipoServicio As CheckBox
        Dim dtr_equipo As DataRow
        Dim dtr_servicio As DataRow
        For Each dtr_equipoServicioSeleccionado As GridViewRow In Me.grd_equipoServicio.Rows
            For Each dtr_equipo In dta_equipo.Rows
                For Each dtr_servicio In dta_servicio.Rows
                    ' Each grid row is probed for every equipment and service combination of the
                    ' family, and only the row that holds the equipment returns a checkbox.
                    chk_equipoServicio = DirectCast(dtr_equipoServicioSeleccionado.FindControl("" & dtr_equipo("id") & "-" & dtr_servicio("id")), CheckBox)
                    If chk_equipoServicio IsNot Nothing Then
                        If (chk_equipoServicio.Checked) Then
                            ReDim Preserve int_v_equipoServicio(1, int_i)
                            int_v_equipoServicio(0, int_i) = CType(dtr_equipo("id"), Integer)
                            int_v_equipoServicio(1, int_i) = CType(dtr_servicio("id"), Integer)
                            int_i = int_i + 1
                        End If
                    End If
                Next
            Next
        Next
        Return (int_v_equipoServicio)
    End Function
    ''' <summary>
    ''' Works like f_intV_equipoServicio, but the family id comes from the argument, so s_guardar
    ''' can collect the pairs for each family in turn.
    ''' </summary>
    Private Function f_intV_equipoServicios(ByVal int_idFamilia As Integer) As Integer(,)
        Dim dta_equipo As DataTable = capadatos.samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & CType(int_idFamilia, String), "", "id", samm_web.web.f_str_empresaActual())
        Dim dta_servicio As DataTable = capadatos.samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", samm_web.web.f_str_empresaActual())
        Dim int_i As Int32 = 0
        '---- se define con 2 dimensiones, la primera define la dimencion del arreglo que hace referencia a los datos que se generan al seleccionar las casillas de chequeo
        '     la segunda dimencion define el tamanho de chequeos marcados que se sobre escribe en la variable int_i al seleccionar una casilla de chequeo
        Dim int_v_equipoServicio(1, 0) As Integer
        Dim chk_equipoServicio As CheckBox
        Dim dtr_equipo As DataRow
        Dim dtr_servicio As DataRow
        For Each dtr_equipoServicioSeleccionado As GridViewRow In Me.grd_equipoServicio.Rows
            For Each dtr_equipo In dta_equipo.Rows
                For Each dtr_servicio In dta_servicio.Rows
                    ' For example, for family 4 with equipment 12 and service 3, the lookup id is
                    ' "12-3". Equipment from other families is never probed.
                    chk_equipoServicio = DirectCast(dtr_equipoServicioSeleccionado.FindControl("" & dtr_equipo("id") & "-" & dtr_servicio("id")), CheckBox)
                    If chk_equipoServicio IsNot Nothing Then
                        If (chk_equipoServicio.Checked) Then
                            ReDim Preserve int_v_equipoServicio(1, int_i)
                            int_v_equipoServicio(0, int_i) = CType(dtr_equipo("id"), Integer)
                            int_v_equipoServicio(1, int_i) = CType(dtr_servicio("id"), Integer)
                            int_i = int_i + 1
                        End If
                    End If
                Next
            Next
        Next
        Return (int_v_equipoServicio)
    End Function
#End Region

End Class
