' Shows a grid of technicians (users whose position is flagged technical) against service types,
' with one checkbox column per service type, for an equipment model whose id is kept in view
' state. s_enlazar stores that id, builds the grid and then ticks the assignments already recorded
' as active. Because the columns are added in code, Page_Load rebuilds them on every load once an
' id is set, so the checkboxes exist when the accept button's handler reads them. On accept, every
' checked technician and service type pair is gathered into a two-row array and passed with the
' model id to the data layer.
Imports capadatos
Imports samm_web
Imports System.Web.UI.WebControls

Partial Class controles_seguridad_inc_competencias
    Inherits Componente
    ''' <summary>
    ''' Cargar el modelo en el estado de la vista
    ''' </summary>
    ''' <value>int</value>
    ''' <returns>int</returns>
    ''' <remarks>
    ''' Fecha: Mayo 07 / 2011
    ''' </remarks>
    Public Property a_int_idModeloEquipo() As Integer
        Get
            ' Before any value is stored the missing entry converts to 0, which Page_Load treats
            ' as no model loaded.
            Return ViewState("a_int_idModeloEquipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idModeloEquipo") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Only the columns added in s_enlazarGrilla should show, so the id and Tecnico fields of
        ' the data source must not produce columns of their own.
        grd_equipoServicio.AutoGenerateColumns = False
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The dynamic columns do not survive a postback, so they are recreated here whenever a
        ' model is known.
        If a_int_idModeloEquipo > 0 Then
            s_enlazarGrilla()
        End If
    End Sub

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardar()
    End Sub
    ''' <summary>
    ''' Define las características de enlazamiento de la página con los datos de la db
    ''' </summary>
    ''' <param name="p_int_idRegistro"></param>
    ''' <remarks>
    ''' Fecha: Mayo 7 Del 2011
    ''' </remarks>
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' The id must be stored before the grid is built and the checks are set, because
        ' s_actualizarCheck filters on it and can only find checkboxes in rows that already exist.
        MyBase.s_enlazar(p_int_idRegistro)
        a_int_idModeloEquipo = p_int_idRegistro
        s_enlazarGrilla()
        s_actualizarCheck()
    End Sub

    ''' <summary>
    ''' Enlaza la grilla con su respectivo listado
    ''' </summary>
    ''' <remarks>
    ''' Fecha: Mayo 7 Del 2011
    ''' </remarks>
    Private Sub s_enlazarGrilla()
        ' The strings read as a filter for users whose position has esTecnico=1, an ordering by
        ' nombre, and a column list that renames nombre to Tecnico.
        Dim dtbl_usuarios As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("id_cargo in(select id from seg_cargo where esTecnico=1)", "nombre", "id, nombre as Tecnico", web.f_str_empresaActual())
        Dim dtbl_tipoServicio As DataTable = samm_datos.gen_tipoServicio.f_dttListagen_tipoServicios(web.f_str_empresaActual("gen_tipoServicio"))
        Dim dtrw_tipoServicio As DataRow
        Dim dc_col As BoundField
        Dim dc_templateColumn As TemplateField
        ' Clearing first keeps columns from piling up when Page_Load and s_enlazar both build the
        ' grid in the same request.
        grd_equipoServicio.Columns.Clear()
        grd_equipoServicio.DataSource = dtbl_usuarios

        dc_col = New BoundField()
        ' The DataTable lookup falls back to a case-insensitive match, so "tecnico" resolves to
        ' the Tecnico alias.
        dc_col.DataField = dtbl_usuarios.Columns("tecnico").ColumnName
        grd_equipoServicio.Columns.Add(dc_col)
        ' Each service type row adds one template column, titled from gen_tiposervicio and tied to
        ' that type's id.
        For Each dtrw_tipoServicio In dtbl_tipoServicio.Rows
            dc_templateColumn = New TemplateField
            dc_templateColumn.HeaderTemplate = New samm_controles.checkboxTituloGrilla(dtrw_tipoServicio("gen_tiposervicio"))
            dc_templateColumn.ItemTemplate = New samm_controles.checkboxGrilla(dtrw_tipoServicio("id"))
            grd_equipoServicio.Columns.Add(dc_templateColumn)
        Next
        grd_equipoServicio.DataBind()
        ' The header row is only worked on when the grid has data rows; with no technicians it is
        ' skipped.
        For Each dtrw_tipoServicio In dtbl_tipoServicio.Rows
            If grd_equipoServicio.Rows.Count > 0 Then
                ' Header checkboxes are found by "chb_seleccionar_" plus the service type name, so
                ' a type named X gives "chb_seleccionar_X"; its client click passes its own
                ' ClientID and the grid's ClientID to cambiarEstadoChecksXColumna.
                CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtrw_tipoServicio("gen_tiposervicio")), CheckBox).Attributes("onclick") = "cambiarEstadoChecksXColumna('" & CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtrw_tipoServicio("gen_tiposervicio")), CheckBox).ClientID & "','" & grd_equipoServicio.ClientID & "');"
                ' Two parent levels up from the checkbox is the header cell, whose style is set to
                ' left-aligned, unwrapped text with a line height of 2.
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtrw_tipoServicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("text-align") = "left"
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtrw_tipoServicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("white-space") = "nowrap"
                CType(CType(grd_equipoServicio.HeaderRow.FindControl("chb_seleccionar_" & dtrw_tipoServicio("gen_tiposervicio")), CheckBox).Parent.Parent, DataControlFieldHeaderCell).Style("line-height") = "2"
            End If
        Next


    End Sub
    ''' <summary>
    ''' Marca los checks de los técnicos asignados al modelo
    ''' </summary>
    ''' <remarks>
    ''' Fecha: Marzo 04 / 2011
    ''' </remarks>
    Private Sub s_actualizarCheck()
        ' Reads the active flag, service type and user of every assignment for the current model.
        Dim dtbl_ucomp As DataTable = samm_datos.seg_usuario_catalogo_equipo.f_dttseg_usuario_catalogo_equipos("[id_catalogo.equipo] = " & a_int_idModeloEquipo, "", "active,id_tiposervicio,id_usuario", web.f_str_empresaActual())
        Dim dtrw_ucomp As DataRow
        Dim dtrow As GridViewRow
        Dim checkActual As CheckBox
        For Each dtrw_ucomp In dtbl_ucomp.Rows
            For Each dtrow In grd_equipoServicio.Rows
                ' Checkbox ids take the form user id, hyphen, service type id, so user 12 with
                ' type 3 is "12-3"; the leading empty string makes & join them as text.
                checkActual = dtrow.FindControl("" & dtrw_ucomp("id_usuario") & "-" & dtrw_ucomp("id_tiposervicio"))
                If Not checkActual Is Nothing Then
                    ' Inactive assignments leave their box unchecked.
                    If dtrw_ucomp("active") Then
                        checkActual.Checked = True
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub s_guardar()
        Dim str_respuesta As String = New samm_datos.seg_usuario_catalogo_equipo(web.f_int_usuarioActual).f_str_actualizarXequipoXtipoServicio(f_intV_equipoServicio(), a_int_idModeloEquipo, web.f_str_empresaActual("cat_catalogo.equipo"), web.f_str_licencia(True))
    End Sub
    ''' <summary>
    ''' Pares de técnico y tipo de servicio seleccionados en la grilla
    ''' </summary>
    ''' <returns>int</returns>
    ''' <remarks>
    ''' Fecha: Mayo 7 Del 2011
    ''' </remarks>
    Private Function f_intV_equipoServicio() As Integer(,)
        Dim check As CheckBox
        ' Both tables are read again only to list every possible user id and service type id to
        ' probe for.
        Dim dtbl_usuarios As DataTable = samm_datos.seg_usuario.f_dttseg_usuarios("id_cargo in (select id from seg_cargo where esTecnico=1)", "", "id", web.f_str_empresaActual())
        Dim dtbl_tipoServicio As DataTable = samm_datos.gen_tipoServicio.f_dttgen_tipoServicios("", "", "id", web.f_str_empresaActual())

        Dim dtrw_usuario As DataRow
        Dim dtrw_tipoServicio As DataRow
        Dim irow As GridViewRow
        Dim int_numerador As Integer = 0
        ' Dimensions (1, 0) mean two rows by one column, so with nothing checked the result still
        ' has one column holding 0 and 0.
        Dim intA_usuarioTipoServicio(,) As Integer = New Integer(1, 0) {}
        ' Every grid row is probed with every user and type pair, but only the row holding that
        ' user's boxes returns a control.
        For Each irow In grd_equipoServicio.Rows
            For Each dtrw_usuario In dtbl_usuarios.Rows
                For Each dtrw_tipoServicio In dtbl_tipoServicio.Rows
                    check = irow.FindControl("" & dtrw_usuario("id") & "-" & dtrw_tipoServicio("id"))
                    If Not check Is Nothing Then
                        If check.Checked Then
                            ' ReDim Preserve can only grow the last dimension, so pairs run along
                            ' the second index: checking 12-3 and then 15-4 gives column 0 = (12,
                            ' 3) and column 1 = (15, 4).
                            ReDim Preserve intA_usuarioTipoServicio(1, int_numerador)
                            intA_usuarioTipoServicio(0, int_numerador) = dtrw_usuario("id")
                            intA_usuarioTipoServicio(1, int_numerador) = dtrw_tipoServicio("id")

                            int_numerador += 1
                        End If
                    End If
                Next
            Next
        Next

        Return intA_usuarioTipoServicio
    End Function
End Class
