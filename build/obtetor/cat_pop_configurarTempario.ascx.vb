' Builds a popup grid of one tempario's detail rows, grouped under system headings, with one
' checkbox column per version of an equipment catalog, and saves the checked detail/version pairs.
' The parameter sets the tempario and equipment ids. Those ids drive s_enlazarGrilla, which builds
' the columns and binds the rows. s_actualizarCheck then ticks the pairs already active. On
' accept, f_intV_temparioVersion reads the ticked checkboxes from the rebuilt grid, and s_guardar
' sends them to the data layer. Both ids and the checkbox IDs of the form "detalle-version" are
' shared across these steps.
Imports samm_web.web
Imports Resources
Imports System.Linq
Imports System.Web.UI.WebControls
Imports System.Data
Imports capadatos.samm_datos

Partial Class controles_cat_pop_configurarTempario
    Inherits Componente

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the tempario id survives postbacks, where the grid is rebuilt and the
    ''' save reads it; before any set, the missing entry converts to 0.
    ''' </summary>
    Private Property a_int_idTempario() As Integer
        Get
            Return CInt(ViewState("a_int_idTempario"))
        End Get
        Set(ByVal p_int As Integer)
            ViewState("a_int_idTempario") = p_int
        End Set
    End Property
#End Region

#Region "Sobreescritos"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        'Creamos el objeto para devolver los valores del registro
        a_int_idRegistro = Int32.Parse(p_str.Split("|")(0))

        ' The first part of the parameter is the id of a catalog equipment/tempario link, not of
        ' the equipment. For "15|7", record 15 is loaded and its equipment catalog id replaces
        ' a_int_idRegistro, while 7 becomes the tempario id.
        Dim ent_temario As New cat_catalogo_equipo_catalogo_tempario(a_int_idRegistro, f_int_usuarioActual)
        a_int_idRegistro = ent_temario.a_int_id_catalogo_equipo
        a_int_idTempario = Int32.Parse(p_str.Split("|")(1))

        grd_equipoServicio.EmptyDataText = "<span class='lbl_mensaje'>" + f_str_textoDesdeArchivoRecurso("res_mensajes", "temparioVacio") + "</span>"
        'Enlazamos los datos a la grilla
        s_enlazarGrilla()
        'Actualiza check si tienen o no relacion 
        s_actualizarCheck()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Rows come sorted by id_sistema, so each system forms one contiguous block that gets a single
    ''' heading row. The version table supplies one checkbox column per equipment version.
    ''' </summary>
    Private Sub s_enlazarGrilla()

        'Sacamos tablas 
        Dim dtt_temparios As DataTable = cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]=" & a_int_idTempario, "id_sistema", "id, detalleTempario as tempario,id_sistema,cat_catalogo_codigoinventario as referencia, cantidadtropicalizada as cantidad", f_str_empresaActual("cat_detalleTempario"))
        Dim dtt_version As DataTable = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idRegistro, "", "id,versionEquipo as equipo", f_str_empresaActual("cat_versionequipo"))

        'agrupamos
        Dim dtr As DataRow
        Dim dtr_nueva As DataRow
        ' Starts at -1 so the first data row always opens a new group.
        Dim int_sistema_tempario As Integer = -1

        Dim i As Integer = 0
        While i < dtt_temparios.Rows.Count

            dtr = dtt_temparios.Rows.Item(i)

            ' Inserting at i pushes the current row to i+1. The next pass meets that same row
            ' again, now with a matching system, so it is skipped and each group gets exactly one
            ' heading.
            If int_sistema_tempario <> dtr("id_sistema") Then
                dtr_nueva = dtt_temparios.NewRow()
                dtr_nueva.Item("id") = 0
                dtr_nueva.Item("id_sistema") = dtr("id_sistema")
                ' Rows with a system id of 0 or less are grouped under the generic "no system"
                ' label instead of a looked-up system name.
                If dtr("id_sistema") > 0 Then
                    dtr_nueva.Item("tempario") = New cat_sistema(CInt(dtr("id_sistema")), f_int_usuarioActual).a_str_sistema
                Else
                    dtr_nueva.Item("tempario") = res_etiquetas_cat.noSistema
                End If

                dtt_temparios.Rows.InsertAt(dtr_nueva, i)
                int_sistema_tempario = CInt(dtr("id_sistema"))
            Else
                dtr.Item("tempario") = dtr.Item("tempario")
            End If

            i += 1
        End While

        ' Columns are cleared first because this runs on every load and would otherwise duplicate
        ' them.
        grd_equipoServicio.Columns.Clear()
        grd_equipoServicio.DataSource = dtt_temparios
        'Declaramos los campos con su texto
        Dim tf_campo As BoundField
        Dim tt_campo As TemplateField
        '=Columnas estaticas de la grilla
        tf_campo = New BoundField()
        ' The hidden id column is cell 0; heading rows show "0" there, which the loop after
        ' binding relies on.
        tf_campo.HeaderStyle.CssClass = "invisible"
        tf_campo.ItemStyle.CssClass = "invisible"
        tf_campo.DataField = dtt_temparios.Columns("id").ColumnName
        grd_equipoServicio.Columns.Add(tf_campo)

        tf_campo = New BoundField()
        tf_campo.DataField = dtt_temparios.Columns("tempario").ColumnName
        grd_equipoServicio.Columns.Add(tf_campo)

        tf_campo = New BoundField()
        tf_campo.DataField = dtt_temparios.Columns("referencia").ColumnName
        tf_campo.HeaderText = res_campoGrilla.cat_catalogo_codigoinventario
        grd_equipoServicio.Columns.Add(tf_campo)

        tf_campo = New BoundField()
        tf_campo.DataField = dtt_temparios.Columns("cantidad").ColumnName
        tf_campo.HeaderText = res_campoGrilla.cat_detalletempario_cantidadtropicalizada
        tf_campo.ItemStyle.HorizontalAlign = HorizontalAlign.Center
        grd_equipoServicio.Columns.Add(tf_campo)

        '=Columnas dinamicas con Checks 
        For Each dtr_C_version As DataRow In dtt_version.Rows
            tt_campo = New TemplateField()
            tt_campo.HeaderText = dtr_C_version.Item("equipo")
            ' Each checkbox template carries the version id. The checkbox IDs looked up later take
            ' the form "detalleId-versionId".
            tt_campo.ItemTemplate = New samm_controles.checkboxGrilla(CInt(dtr_C_version.Item("id")))
            grd_equipoServicio.Columns.Add(tt_campo)
        Next

        'Cargamos la grilla
        grd_equipoServicio.DataBind()


        For Each row As GridViewRow In grd_equipoServicio.Rows
            ' Heading rows get a highlighted name and lose every cell's controls, which removes
            ' their checkboxes. Their bound text remains, and the save loop skips them because
            ' their cells have no controls.
            If row.Cells(0).Text = "0" Then
                row.Cells(1).CssClass = "lbl_resaltado"
                For Each cell As TableCell In row.Cells
                    cell.Controls.Clear()
                Next
            End If
        Next

    End Sub

    Private Sub s_actualizarCheck()

        ' All relations are loaded unfiltered; pairs not in this grid simply find no checkbox.
        ' Only active ones tick a box, and none are unticked here.
        Dim dtt_temparioV As DataTable = cat_versionEquipo_detalleTempario.f_dttcat_versionEquipo_detalleTemparios("", "", "active,id_detalleTempario,id_versionEquipo", f_str_empresaActual())
        Dim chk_temparioVersion As CheckBox
        For Each dtr As DataRow In dtt_temparioV.Rows
            For Each row As GridViewRow In grd_equipoServicio.Rows
                chk_temparioVersion = CType(row.FindControl("" & dtr.Item("id_detalleTempario") & "-" & dtr.Item("id_versionEquipo")), CheckBox)

                If chk_temparioVersion IsNot Nothing Then
                    If CBool(dtr.Item("active")) Then
                        chk_temparioVersion.Checked = True
                    End If
                End If

            Next
        Next
    End Sub

    Private Sub s_guardar()
        Dim ent_temarioVerisonEquipo As New cat_versionEquipo_detalleTempario(f_int_usuarioActual)
        ' Sends the equipment catalog id, the tempario id and the checked pairs. An empty returned
        ' message means success.
        lbl_mensaje.Text = ent_temarioVerisonEquipo.f_str_actualizarXtemparioXversionEquipo(a_int_idRegistro, a_int_idTempario, Me.f_intV_temparioVersion, f_str_empresaActual("cat_detalletempario"), f_str_licencia(True))

        'Llamamos al evento de aceptar si no hubo errores
        If lbl_mensaje.Text = "" Then
            OnAceptar(New CommandEventArgs("configurarTemparios", True))
        End If

    End Sub


    ''' <summary>
    ''' Returns a 2×n matrix: row 0 holds detail ids and row 1 version ids. For checkbox "12-3",
    ''' column i holds 12 and 3.
    ''' </summary>
    Private Function f_intV_temparioVersion() As Integer(,)
        'Recorremos la grilla 
        Dim list_temparioVersion As New ArrayList
        Dim chk_det As CheckBox
        For Each row As GridViewRow In grd_equipoServicio.Rows
            ' Index 4 skips the four fixed columns, so only version checkbox columns are read.
            For i As Integer = 4 To row.Cells.Count - 1 Step +1
                If row.Cells(i).Controls.Count > 0 Then

                    ' Controls(0) is the template's container and its first child is the checkbox.
                    chk_det = CType(row.Cells(i).Controls(0).Controls(0), CheckBox)

                    If chk_det IsNot Nothing Then
                        If chk_det.Checked Then
                            list_temparioVersion.Add(chk_det.ID)
                        End If

                    End If
                End If
            Next
        Next
        ' With nothing checked, the upper bound is -1, giving a matrix with zero columns rather
        ' than an error.
        Dim int_tempVersion(1, list_temparioVersion.Count - 1) As Integer

        For i As Integer = 0 To list_temparioVersion.Count - 1 Step +1
            int_tempVersion(0, i) = list_temparioVersion.Item(i).ToString.Split("-")(0)
            int_tempVersion(1, i) = list_temparioVersion.Item(i).ToString.Split("-")(1)
        Next

        Return int_tempVersion
    End Function
#End Region

#Region "Eventos"

    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardar()
    End Sub

    ''' <summary>
    ''' Rebuilding the grid on each load recreates the dynamic checkbox columns so their posted
    ''' checked state can be read in the accept handler.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If a_int_idRegistro > 0 Then
            'Enlazamos los datos a la grilla
            s_enlazarGrilla()
        End If
    End Sub

#End Region

End Class
