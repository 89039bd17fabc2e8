' A user control that links equipment models to the tempario record held in a_int_idRegistro. The
' grid lists the active links. The model selector offers only models that are not yet linked, and
' on postback it can be narrowed by family. Choosing models saves the combined model list first.
' After that, it writes one detail row for each pairing of a tempario detail and an equipment
' version of each newly chosen model. s_enlazar must receive the record id before the grid and the
' selector are bound.
Imports System.Data
Imports samm_web
Partial Class controles_cat_inc_modelosTempario
    Inherits Componente

#Region "Eventos"

    ''' <summary>
    ''' On postback, the family tree value narrows the selector through a temporary filter, and a
    ''' value of zero or less clears that filter. On first load only the labels and the family tree
    ''' are bound.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack Then
            'filtra dependiendo del tipo 
            If bus_arbolFamilia.ValorSeleccionado <= 0 Then
                bum_modelos.a_str_filtroTemporal = ""
            Else
                bum_modelos.a_str_filtroTemporal = "cat_catalogo_equipo_id_familia=" & bus_arbolFamilia.ValorSeleccionado
            End If
        Else
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Saving has to come before rebinding, because s_bindModelos clears the selector's value and
    ''' rebuilds the grid that intV_modelosGuardar reads.
    ''' </summary>
    Protected Sub bus_modelos_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bum_modelos.seleccionar
        s_guardarSeleccion()
        s_bindModelos()
    End Sub

    ''' <summary>
    ''' Deletion marks the selected link inactive instead of removing it. An empty message counts as
    ''' success and triggers a refresh, after which the model can be chosen again in the selector.
    ''' </summary>
    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnEliminar.Click
        Dim datos = New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(web.f_int_usuarioActual)
        datos.a_int_id = grd_modelo.a_int_valorSeleccionado
        datos.a_bol_active = False
        lbl_mensaje.Text = datos.f_strActivar(Nothing)
        If lbl_mensaje.Text = "" Then
            s_bindModelos()
        End If
    End Sub

    ''' <summary>
    ''' The popup parameter joins the selected link row id and the record id with a pipe, for
    ''' example 15 and 7 give "15|7".
    ''' </summary>
    Protected Sub btn_configurar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_configurar.Click
        If grd_modelo.a_int_valorSeleccionado > 0 Then
            CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
            CType(Page, FormularioASPX).popup.a_str_control = "cat/pop_configurarTempario.ascx"
            CType(Page, FormularioASPX).popup.a_str_titulo = Resources.res_etiquetas_cat.pop_configurarTempario
            CType(Page, FormularioASPX).popup.a_str_parametro = grd_modelo.a_int_valorSeleccionado & "|" & a_int_idRegistro
            CType(Page, FormularioASPX).popup.a_bol_visible = True
        End If
    End Sub

    ''' <summary>
    ''' These buttons become usable only once a row is selected, and s_enlazar disables them again
    ''' on every bind.
    ''' </summary>
    Protected Sub grd_modelo_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_modelo.Seleccionar
        btnEliminar.Enabled = True
        btn_configurar.Enabled = True
    End Sub

#End Region

#Region "Metodos"
    Private Sub s_inicializarControles()
        lbl_modelos.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "agregarEquipos")
        lbl_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia")
        bus_arbolFamilia.s_enlazar()
    End Sub

    ''' <summary>
    ''' With p_id zero or less there is no record to attach models to, so the grid and the delete
    ''' button are hidden.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        btnEliminar.Enabled = False
        btn_configurar.Enabled = False

        btn_importar.Attributes.Item("onclick") = "javascript: popup_ventanaNuevo('cat_catalogo_equipo_catalogo_tempario','com');return false;"

        If p_id > 0 Then
            grd_modelo.Visible = True
            btnEliminar.Visible = True
            s_bindModelos()
        Else
            btnEliminar.Visible = False
            grd_modelo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The equipment id column is aliased as id_catalogo_equipo because intV_modelosGuardar reads
    ''' it by that name.
    ''' </summary>
    Public Sub s_bindModelos()
        With Me.grd_modelo
            .s_enlazar(capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.tempario]=" & Me.a_int_idRegistro, "", "id,[id_catalogo.equipo]as id_catalogo_equipo,[cat_catalogo.equipo_catalogo.equipo],cat_catalogo_equipo_codigoInventario,cat_catalogo_equipo_codigoInventario cat_catalogo_codigoInventario,[cat_catalogo.equipo_manejaHorometro],[cat_catalogo.equipo_garantiahoras],[cat_catalogo.equipo_garantiameses],(select subtipoCatalogo from cat_subtipoCatalogo where id=cat_catalogo_equipo_id_subtipoCatalogo) as cat_subtipoCatalogo_subtipoCatalogo", web.f_str_empresaActual("cat_catalogo.equipo")), False)
        End With
        bum_modelos.s_limpiar()
        bum_modelos.ValorSeleccionado = ""
        ' Equipment already actively linked to this tempario is excluded from the selector, so the
        ' same model cannot be added twice.
        bum_modelos.a_str_filtros = "id not in(select [id_catalogo.equipo] from [cat_catalogo.equipo_catalogo.tempario] where [id_catalogo.tempario]=" & Me.a_int_idRegistro & " and active=1)"
        bum_modelos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Per-version detail rows are written only when saving the full list returns no message.
    ''' Messages from each later call are appended to one another.
    ''' </summary>
    Public Sub s_guardarSeleccion()
        lbl_mensaje.Text = ""
        If bum_modelos.ValorSeleccionado <> "" Then
            lbl_mensaje.Text = New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(web.f_int_usuarioActual).f_str_actualizarXcatalogo_tempario(intV_modelosGuardar, Me.a_int_idRegistro, web.f_str_empresaActual("cat_catalogo.equipo_catalogo.tempario"), web.f_str_licencia(True))
            If lbl_mensaje.Text = "" Then
                Dim datos As String = bum_modelos.ValorSeleccionado
                For Each str_id As String In datos.Split(","c)
                    lbl_mensaje.Text &= New capadatos.samm_datos.cat_versionEquipo_detalleTempario(web.f_int_usuarioActual).f_str_actualizarXtemparioXversionEquipo(CInt(str_id), Me.a_int_idRegistro, Me.f_intV_temparioVersion(CInt(str_id), Me.a_int_idRegistro), web.f_str_empresaActual("cat_catalogo.equipo_catalogo.tempario"), web.f_str_licencia(True))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the selector's ids with the grid's ids. For example, selection "4,9" and grid ids 2
    ''' and 3 give "4,9,2,3".
    ''' </summary>
    Private Function intV_modelosGuardar() As Integer()
        Dim datos As String = Me.bum_modelos.ValorSeleccionado
        datos &= "," & samm_logica.Miscelanea.f_str_campoToComas(Me.grd_modelo.f_dtt_tabla, "id_catalogo_equipo", ",")
        ' Drops a trailing comma, which is left when the appended grid part is empty.
        If datos.EndsWith(",") Then datos = datos.Substring(0, datos.Length - 1)

        Return samm_logica.Miscelanea.f_intV_crearLista(datos)
    End Function

    ''' <summary>
    ''' Returns a two-row array whose columns pair a tempario detail id (row 0) with a version id
    ''' (row 1). With 3 details and 2 versions it returns 6 columns, and the detail id changes
    ''' slowest.
    ''' </summary>
    Private Function f_intV_temparioVersion(ByVal p_int_idCatalogoEquipo As Integer, ByVal p_int_idTempario As Integer) As Integer(,)
        Dim dtt_tempario As DataTable = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]=" & p_int_idTempario, "", "id", web.f_str_empresaActual("cat_detalleTempario"))
        Dim dtt_version As DataTable = capadatos.samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & p_int_idCatalogoEquipo, "", "id", web.f_str_empresaActual("cat_versionequipo"))
        Dim int_idX As Integer = 0
        ' If either table is empty, the upper bound is -1, so the array has no columns and the
        ' loops never run.
        Dim intV_temparioVersion As Integer(,) = New Integer(1, dtt_tempario.Rows.Count * dtt_version.Rows.Count - 1) {}
        For Each row_tempario As DataRow In dtt_tempario.Rows
            For Each row_versionEquipo As DataRow In dtt_version.Rows
                ReDim Preserve intV_temparioVersion(1, int_idX)
                'Cat_detalleTempario_id
                intV_temparioVersion(0, int_idX) = CInt(row_tempario.Item("id"))
                'cat_versionEquipo_id
                intV_temparioVersion(1, int_idX) = CInt(row_versionEquipo.Item("id"))
                int_idX += 1
            Next
        Next
        Return intV_temparioVersion
    End Function

#End Region
End Class
