' Lists the documents tied to one equipment, third party or branch, chosen by query string, and
' shows the details of the document the user picks. On first load, Page_Load1 sets the control
' texts, then each present key among equ, ter and suc fills the caption label, the name label and
' the drop-down through a shared binding routine. If more than one key is present, the later one
' overwrites both labels. The ot key only points the back link. Clicking the detail button fills
' two grids for the selected id: the technical reports and the items used.
Imports System.Web.UI.WebControls
Imports samm_web
Imports capadatos

Public Class mob_app_trabajosXEquipo
    Inherits FormularioMobile
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents hyp_menu As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents hyp_volver As Global.System.Web.UI.WebControls.HyperLink
    ''' <summary>
    ''' Caption for the heading; lbl_equipo beside it holds the name of the loaded record.
    ''' </summary>
    Protected WithEvents lbl_equipoP As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_equipo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_ots As Global.System.Web.UI.WebControls.Label
    Protected WithEvents drp_ots As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnDetalle As Global.System.Web.UI.WebControls.Button
    Protected WithEvents grv_reportes As Global.System.Web.UI.WebControls.GridView
    Protected WithEvents grv_repuestos As Global.System.Web.UI.WebControls.GridView

    ''' <summary>
    ''' Typed accessor over the context profile.
    ''' </summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property

    Protected Sub Page_Load1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request. On postbacks the labels and drop-down keep their state
        ' from view state, so the selection survives the detail click.
        If Not IsPostBack Then
            s_inicializarControles()

            If Me.Request.QueryString("equ") <> "" Then
                ' The query string value is converted to Integer on the call, so it must be
                ' numeric.
                s_enlazarEquipo(Me.Request.QueryString("equ"))
            End If
            If Me.Request.QueryString("ter") <> "" Then
                s_enlazarTercero(Me.Request.QueryString("ter"))
            End If
            If Me.Request.QueryString("suc") <> "" Then
                s_enlazarSucursal(Me.Request.QueryString("suc"))
            End If
            If Me.Request.QueryString("ot") <> "" Then
                hyp_volver.NavigateUrl = "../srv/OT.aspx?id=" & Me.Request.QueryString("ot")
            End If
        End If

    End Sub

    Private Sub s_inicializarControles()
        hyp_volver.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hyp_menu.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        btnDetalle.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "detalle")
    End Sub

    ''' <summary>
    ''' Loads the equipment record and filters the document list by its id_equipo field; the tercero
    ''' and sucursal routines below follow the same pattern with their own field.
    ''' </summary>
    Private Sub s_enlazarEquipo(ByVal p_int_idEquipo As Integer)
        Dim equ_equipo As New samm_datos.equ_equipo(p_int_idEquipo, -1)
        lbl_equipoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "equ_equipo_equipo") & ":"
        lbl_equipo.Text = equ_equipo.a_str_equipo
        s_enlazarDropOTS(p_int_idEquipo, "id_equipo")
    End Sub

    Private Sub s_enlazarTercero(ByVal p_int_idTercero As Integer)
        Dim ter_tercero As New samm_datos.ter_tercero(p_int_idTercero, -1)
        lbl_equipoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        lbl_equipo.Text = ter_tercero.a_str_tercero
        s_enlazarDropOTS(p_int_idTercero, "doc_documento_ot_id_tercero_cliente")
    End Sub

    Private Sub s_enlazarSucursal(ByVal p_int_idSucursal As Integer)
        Dim ter_sucursal As New samm_datos.ter_sucursal(p_int_idSucursal, -1)
        lbl_equipoP.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_sucursal_sucursal") & ":"
        lbl_equipo.Text = ter_sucursal.a_str_sucursal
        s_enlazarDropOTS(p_int_idSucursal, "id_sucursal")
    End Sub

    Private Sub s_enlazarDropOTS(ByVal p_int_idObj As Integer, ByVal p_str_campo As String)
        ' The filter is built as "field=id". The select list adds an empty ot column so the loop
        ' below has a place to write the display text.
        Dim dtt_ots As DataTable = samm_datos.doc_documento_ot.f_dttdoc_documento_otes(p_str_campo & "=" & p_int_idObj, "", "id,'' as ot,doc_documento_ot_prefijo as prefijo,doc_documento_ot_documento_numero as numero,doc_documento_ot_doc_estadotipodocumento_estadotipodocumento as estado,doc_documento_ot_fecha_fh as fecha", web.f_str_empresaActual("doc_documento"))
        For Each rowOt As DataRow In dtt_ots.Rows
            ' Display text is prefix, " - ", number, spaces, state, spaces, then the date
            ' formatted as dd/MM/yyyy. For example, prefix "A" and number 12 give "A - 12      "
            ' followed by the state.
            rowOt("ot") = rowOt("prefijo") & " - " & rowOt("numero") & "      " & rowOt("estado") & "     " & Format(rowOt("fecha"), "dd/MM/yyyy")
        Next
        drp_ots.DataSource = dtt_ots
        drp_ots.DataTextField = "ot"
        drp_ots.DataValueField = "id"
        drp_ots.DataBind()
        ' The placeholder at index 0 has an empty value, so btnDetalle_Click ignores it when it is
        ' left selected.
        drp_ots.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, ""))
        drp_ots.SelectedIndex = 0
    End Sub

    Protected Sub btnDetalle_Click(sender As Object, e As EventArgs) Handles btnDetalle.Click
        ' Both checks must pass. The empty placeholder value is rejected, and any numeric value is
        ' then converted to Integer.
        If IsNumeric(drp_ots.SelectedValue) And drp_ots.SelectedValue <> "" Then
            s_cargarDetalleOT(drp_ots.SelectedValue)
        End If
    End Sub

    Private Sub s_cargarDetalleOT(ByVal p_int_idOt As Integer)
        s_enlazarReportes(p_int_idOt)
        s_enlazarRepuestos(p_int_idOt)
    End Sub

    Private Sub s_enlazarReportes(ByVal p_int_idOt As Integer)
        ' fecha is the earliest desde_fh among the report's programacion rows, taken by ordering
        ' ascending and keeping the top one.
        Dim dtt_reportes As DataTable = samm_datos.ort_reporteTecnico.f_dttort_reporteTecnicos("[id_documento.ot]=" & p_int_idOt, "", "id,(select top 1 desde_fh from ort_programacion where id_reporteTecnico=[view_ort_reporteTecnico].id order by desde_fh) as fecha,trabajos", web.f_str_empresaActual("ort_reporteTecnico"))
        Dim longitudTexto As Int32 = 50
        Dim textoRef As Int32 = 0

        Dim textoCompleto As String = ""
        Dim textoFinal As String = ""
        ' Breaks each trabajos text into 50-character pieces joined by "<br />". For 120
        ' characters the loop emits pieces 0–49 and 50–99, and then the tail 100–119 is added. For
        ' exactly 100 characters it emits 0–49 and then adds 50–99, so no trailing break appears.
        ' Texts of 50 characters or fewer are copied unchanged.
        For Each rowReporte As DataRow In dtt_reportes.Rows
            textoCompleto = rowReporte("trabajos")
            textoFinal = ""
            textoRef = 0
            If textoCompleto.Length <= longitudTexto Then
                textoFinal = textoCompleto
            End If

            ' The strict greater-than keeps the last piece out of the loop so that it is added
            ' without a following break.
            While textoCompleto.Length > textoRef + longitudTexto
                textoFinal += textoCompleto.Substring(textoRef, longitudTexto) & "<br />"

                textoRef += longitudTexto
            End While

            If textoCompleto.Length > longitudTexto Then
                textoFinal += textoCompleto.Substring(textoRef)
            End If

            rowReporte("trabajos") = textoFinal

        Next

        grv_reportes.DataSource = dtt_reportes
        grv_reportes.DataBind()
    End Sub
    Private Sub s_enlazarRepuestos(ByVal p_int_idOt As Integer)
        ' Keeps only items with executed quantity above zero, a catalog id above zero and a
        ' catalog subtype whose type has afectaInventario=1, belonging to the selected document.
        Dim dtt_repuestos As DataTable = samm_datos.doc_itemDocumento.f_dttdoc_itemDocumentos("cantidadEjecutado>0 and id_catalogo>0 and cat_catalogo_id_subtipoCatalogo in (select id from cat_subtipoCatalogo where id_tipocatalogo in(select id from cat_tipoCatalogo where afectaInventario=1)) and id_documento=" & p_int_idOt, "", "id,cat_catalogo_catalogo as catalogo,cat_catalogo_codigoinventario as codigo,cantidadEjecutado as cantidad", web.f_str_empresaActual("doc_itemDocumento"))
        grv_repuestos.DataSource = dtt_repuestos
        grv_repuestos.DataBind()
    End Sub

End Class
