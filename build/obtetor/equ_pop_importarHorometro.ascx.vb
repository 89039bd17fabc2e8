' Imports an uploaded spreadsheet of hour-meter readings and updates equipment in bulk. Page_Load
' sets the per-user upload path and the table name on every request, and sets up labels and the
' log link only on first load. Uploading fills three drop-downs with the sheet's headers and locks
' the sheet name. The update button reloads that sheet and renames the chosen columns to serial,
' horometro and fecha. It then passes the table to Equipo.f_str_actualizarHorometrosMasivo and
' writes the result to a per-user log file that the form links to.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web

Partial Class controles_equ_pop_importarHorometro
    Inherits samm_controles.cargueArchivos


#Region "Propiedades"

#End Region

#Region "Eventos"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The user's id is part of the name, so each user overwrites only their own upload, e.g.
        ' importarHorometro_7.xls.
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & _
                                        "importarHorometro_" & f_int_usuarioActual() & _
                                        ".xls"
        m_str_tabla = "equ_equipo"

        If Not IsPostBack Then

            s_InicializarControles()
        End If
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        Dim str_resultado As String
        ' Each field must map to a different column; see f_dtt_nombrarColumnas.
        If drp_serial.SelectedValue = drp_horometro.SelectedValue OrElse _
           drp_serial.SelectedValue = drp_fechaLectura.SelectedValue OrElse _
           drp_horometro.SelectedValue = drp_fechaLectura.SelectedValue Then
            ' Two lists still on the placeholder also compare equal, because its value is empty,
            ' so this stops the update too.
            txtLog.Text = Resources.res_mensajes.errorGuardar
            Return
        End If
        str_resultado = f_str_cargarHoja("*", txt_hoja.Text)
        If str_resultado = "" Then
            s_removerFilasVacias()
            str_resultado = samm_logica.Equipo.f_str_actualizarHorometrosMasivo(f_dtt_nombrarColumnas(m_dtt_archivo), f_str_empresaActual("equ_equipo"), f_int_usuarioActual())
            ' str_resultado then holds only the outcome of writing the log, so the message
            ' reflects that write. Right drops the first four characters of the table name:
            ' equ_equipo (10 characters) gives equipo. The file is therefore logequipo_<user>.txt,
            ' the same name hprLog points to.
            str_resultado = web.f_str_guardarArchivoPlano(Me.Server.MapPath("../../plantillas/temp") & "/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt", str_resultado)
            If str_resultado = "" Then
                txtLog.Text = Resources.res_mensajes.actualizacionSatisfactoria
            Else
                txtLog.Text = str_resultado
            End If
        Else
            txtLog.Text = str_resultado
        End If


    End Sub

    Protected Sub imbAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbAceptar.Click
        txtLog.Text = samm_web.web.f_str_subirArchivo(m_str_nombreArchivo, Me.ful_archivo.PostedFile, "*")
        cargarDrops()
        ' Upload and sheet-load messages both collect in txtLog, so the sheet name locks only when
        ' neither step reported anything. This keeps the later update on the same sheet.
        If txtLog.Text = "" Then txt_hoja.ReadOnly = True
    End Sub
#End Region


#Region "Metodos"
    Private Sub s_InicializarControles()

        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & f_int_usuarioActual() & ".txt"

        lbl_hoja.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")

        lbl_serial.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial")
        lbl_horometro.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_horometro")
        lbl_fechaLectura.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_fecha_ff")

        hprLog.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "verLog")

        txt_hoja.ReadOnly = False
    End Sub

    Private Sub cargarDrops()
        Dim dr_elemento As DataRow
        Dim dtt_componentes As DataTable
        Dim indice As Integer
        Dim dc_columna As DataColumn
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)

        dtt_componentes = New DataTable
        dtt_componentes.Columns.Add("columna")
        dtt_componentes.Columns.Add("numero")
        indice = 0
        If m_dtt_archivo IsNot Nothing Then
            For Each dc_columna In m_dtt_archivo.Columns
                dr_elemento = dtt_componentes.NewRow()
                ' The value is the column's zero-based position; the text shown is the header
                ' name.
                dr_elemento("numero") = indice
                indice += 1
                dr_elemento("columna") = dc_columna.ColumnName

                dtt_componentes.Rows.Add(dr_elemento)
            Next


            Me.s_dropsData(Me.drp_serial, dtt_componentes)
            Me.s_dropsData(Me.drp_horometro, dtt_componentes)
            Me.s_dropsData(Me.drp_fechaLectura, dtt_componentes)

            ' A header equal to the label's localized caption is preselected; otherwise the
            ' placeholder stays selected.
            If drp_serial.Items.FindByText(lbl_serial.Text) IsNot Nothing Then
                drp_serial.SelectedIndex = drp_serial.Items.IndexOf(drp_serial.Items.FindByText(lbl_serial.Text))
            End If
            If drp_horometro.Items.FindByText(lbl_horometro.Text) IsNot Nothing Then
                drp_horometro.SelectedIndex = drp_horometro.Items.IndexOf(drp_horometro.Items.FindByText(lbl_horometro.Text))
            End If
            If drp_fechaLectura.Items.FindByText(lbl_fechaLectura.Text) IsNot Nothing Then
                drp_fechaLectura.SelectedIndex = drp_fechaLectura.Items.IndexOf(drp_fechaLectura.Items.FindByText(lbl_fechaLectura.Text))
            End If

        Else
            txtLog.Text &= Resources.res_mensajes.errorGuardar
        End If


    End Sub

    Private Sub s_dropsData(ByRef p_drp As DropDownList, ByVal p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder is inserted after binding with an empty value, so the list starts
        ' unselected.
        p_drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub

    Private Function f_dtt_nombrarColumnas(ByVal p_dtt_original As DataTable) As DataTable
        Dim dtt_archivo As DataTable
        ' Renaming happens on a copy, so m_dtt_archivo keeps the sheet's headers. Columns are
        ' looked up by item text, which is the header, not by the numeric value.
        dtt_archivo = p_dtt_original.Copy()

        dtt_archivo.Columns(drp_horometro.SelectedItem.Text).ColumnName = "horometro"

        dtt_archivo.Columns(drp_serial.SelectedItem.Text).ColumnName = "serial"

        dtt_archivo.Columns(drp_fechaLectura.SelectedItem.Text).ColumnName = "fecha"


        Return dtt_archivo
    End Function

#End Region


End Class
