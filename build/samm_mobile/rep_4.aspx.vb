' Lets a user attach catalogue items as expense lines to the technical report given by the "r"
' query value, then edit, save and legalize that expense. On first load it fills the texts from
' resource files and shows the work order number and client. It also loads the selectable items
' and points the back link to rep_5 or rep_3, depending on whether the order's programming has an
' equipment. While the report has no expense, the first pick creates the expense header, links it
' to the report and adds the line; later picks add lines to that expense. The save button writes
' grid edits, and approval legalizes the expense and moves to rep_6 when no message comes back.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports capadatos
Imports samm_logica.Seguridad
Imports samm_logica
Imports SAMM_Web

Partial Public Class mob_app_rep_4
    Inherits FormularioMobile

    ''' <summary>
    ''' Not kept between requests: each handler reloads it from the "r" query value when it is
    ''' Nothing before using it.
    ''' </summary>
    Private m_obj_reporte As samm_datos.ort_reporteTecnico

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; reads as 0 before it is first set, and holds 0
    ''' while the report has no expense.
    ''' </summary>
    Private Property a_int_idGasto() As Integer
        Get
            Return ViewState("a_int_idGasto")
        End Get
        Set(ByVal Value As Integer)
            ViewState("a_int_idGasto") = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the first request binds anything; postbacks are served by the event handlers below.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'obtiene los datos y se los asigna a la tabla

        If Not IsPostBack Then
            s_inicializarControles()

            ' With a missing or non-numeric "r" value, only the texts are filled and the links
            ' keep their markup defaults.
            If Request.QueryString("r") <> "" AndAlso IsNumeric(Request.QueryString("r")) Then
                s_enlazarControlesGasto()

                'detectamos si es una OEE para tomar datos directamente desde la OEE
                Dim reporte As New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
                ' The first programming row found for the report supplies the work order used for
                ' the rest of the lookup.
                Dim dtb_ordenes As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & reporte.a_int_id, "", "", web.f_str_empresaActual())
                Dim documentoOT As New samm_datos.doc_documento_ot(CInt(dtb_ordenes.Rows(0)("id_documento.ot")), -1)
                Dim id_programacion As Integer = dtb_ordenes.Rows(0)("id")
                ' The chain goes from programming to its work order and then to the equipment on
                ' that order; only the equipment id decides the back link.
                Dim programacion As New samm_datos.ort_programacion(id_programacion, -1)
                Dim otorig As New samm_datos.doc_documento_ot(programacion.a_int_id_documento_ot, -1)
                Dim equipo As New samm_datos.equ_equipo(otorig.a_int_id_equipo, -1)

                ' Example: an order whose equipment id is 15 gets a back link to rep_5.aspx?r=…,
                ' while an order with equipment id 0 goes back to rep_3.
                If equipo.a_int_id > 0 Then
                    'Es la OEE
                    hpr_volver.NavigateUrl = "rep_5.aspx?r=" & Request.QueryString("r")
                Else
                    'Es una OT normal
                    hpr_volver.NavigateUrl = "rep_3.aspx?r=" & Request.QueryString("r")
                End If

                ' The next step is always rep_6, whichever back link was chosen.
                hpr_siguiente.NavigateUrl = "rep_6.aspx?r=" & Request.QueryString("r")


            End If
        End If
    End Sub

    ''' <summary>
    ''' All texts come from res_etiquetas_mobile, except the catalogue label, which comes from
    ''' res_metadata.
    ''' </summary>
    Private Sub s_inicializarControles()
        HyperLink2.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_menu")
        hpr_volver.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_volver")
        hpr_siguiente.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "lnk_siguiente")

        lbl_paso4.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "txt_paso5")
        lbl_otT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ot_Abreviado") & ":"
        lbl_clienteT.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "ter_tercero_tercero_cliente") & ":"
        lbl_otro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo")
        btnBuscar.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_mobile", "btn_buscar")
    End Sub

    ''' <summary>
    ''' Creates the expense header for the loaded report, so m_obj_reporte must already be set
    ''' because its work text becomes the concept. The order matters: the new expense id exists only
    ''' after the insert, and that id is needed to link the report, fill ViewState and add the
    ''' detail lines.
    ''' </summary>
    Private Sub s_crearGasto(ByVal p_str_gastos As String)
        Dim obj_gasto As New samm_datos.gas_gasto(f_int_usuarioActual)
        obj_gasto.a_dat_fecha_ff = Now
        obj_gasto.a_int_id_tipogasto = 2
        ' The same "NUE" state lookup is used in s_enlazarControlesGasto to decide whether the
        ' expense can still be edited.
        obj_gasto.a_int_id_estadoTipoDocumento = Documento.f_int_estadoDocumento("NUE", 0, web.f_str_empresaActual("doc_estadoTipoDocumento"))

        ' The requester is the selected technician when that list is shown and has a selection;
        ' otherwise it is the current user.
        If rbl_tecnicos.Visible And rbl_tecnicos.SelectedValue <> "" Then
            obj_gasto.a_int_id_usuario_solicitante = CInt(rbl_tecnicos.SelectedValue)
        Else
            obj_gasto.a_int_id_usuario_solicitante = f_int_usuarioActual()
        End If

        'numeramos el documento
        obj_gasto.a_int_numero = f_int_siguenteGasto(web.f_str_empresaActual("gas_gasto"))

        'Le damos el concepto
        obj_gasto.a_str_concepto = m_obj_reporte.a_str_trabajos
        ' The id used below for the report, ViewState and the detail lines is read from the object
        ' after this insert.
        obj_gasto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("gas_gasto"), Nothing)

        'actualizamos el reporte
        m_obj_reporte.a_int_id_gasto = obj_gasto.a_int_id
        ' Once the report is saved with a non-zero expense id, s_enlazarControlesGasto switches
        ' the page to edit mode.
        m_obj_reporte.f_strActualizar(Nothing)
        a_int_idGasto = obj_gasto.a_int_id

        'se crean detallesGasto
        s_crearDetalleGasto(obj_gasto.a_int_id, p_str_gastos)
    End Sub

    ''' <summary>
    ''' Rebinds the item list only for a non-empty filter, then always puts a placeholder with an
    ''' empty value at position 0.
    ''' </summary>
    Private Sub s_cargarCatalogoOtro(ByVal p_str_filtro As String)
        If p_str_filtro <> "" Then
            ' Only the id and the item name are fetched, with the name aliased as "otro" to match
            ' DataTextField.
            Dim dtb_items As DataTable = samm_datos.cat_catalogo_otro.f_dttcat_catalogo_otros(p_str_filtro, "", "id,[catalogo.otro] as otro", web.f_str_empresaActual("cat_catalogo"))
            drp_otro.DataSource = dtb_items
            drp_otro.DataTextField = "otro"
            drp_otro.DataValueField = "id"
            drp_otro.DataBind()
        End If

        ' The empty value is what drp_otro_seleccionar checks to ignore the placeholder.
        drp_otro.Items.Insert(0, New ListItem("-seleccione-", ""))
    End Sub

    ''' <summary>
    ''' crea los detalles del gasto
    ''' </summary>
    ''' <param name="p_int_idGasto">id del gasto</param>
    ''' <param name="p_str_gastos">id de el insumo que se quiere crear (los ids estan dados por coma)</param>
    Private Sub s_crearDetalleGasto(ByVal p_int_idGasto As Integer, ByVal p_str_gastos As String)
        ' An empty id list does nothing and shows no message.
        If p_str_gastos <> "" Then

            Dim flg_agregar As Boolean = True

            'verificamos que no exista ningun gasto, si no hay gastos se debe crear
            If p_str_gastos.Split(",").Length = 1 Then
                ' A single id is checked against the existing lines of this expense. Example: "12"
                ' when item 12 is already there gives the "already exists" message, while "12,15"
                ' skips the check and adds both.
                Dim dtb_gastos As DataTable = samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("id_gasto=" & p_int_idGasto & " and id_catalogo=" & CInt(p_str_gastos), "", "id", web.f_str_empresaActual("gas_detalleGasto"))

                If dtb_gastos.Rows.Count > 0 Then
                    flg_agregar = False
                End If
            End If

            'si el gasto es permitido se empieza creando el gasto
            Dim dtb_programacion As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & m_obj_reporte.a_int_id, "", "", web.f_str_empresaActual)

            If flg_agregar Then
                lbl_mensaje.Text = ""
                ' Each comma-separated id becomes one line with quantity 1, described by the
                ' catalogue name, and is linked to the work order of the report's first
                ' programming row.
                For Each str_valor As String In p_str_gastos.Split(",")
                    Dim dtl_detallegasto As New samm_datos.gas_detalleGasto(f_int_usuarioActual)
                    dtl_detallegasto.a_dat_fecha_ff = Now
                    dtl_detallegasto.a_int_id_catalogo = CInt(str_valor)
                    dtl_detallegasto.a_int_id_gasto = p_int_idGasto
                    dtl_detallegasto.a_dbl_cantidad = 1
                    dtl_detallegasto.a_str_detalleGasto = New samm_datos.cat_catalogo(CInt(str_valor), -1).a_str_catalogo
                    dtl_detallegasto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("gas_detalleGasto"), Nothing)

                    'Creamos la relacion con la orden de trabajo
                    Dim dtlOT As New samm_datos.gas_documento_ot_detalleGasto(f_int_usuarioActual)
                    ' Uses the id of the detail inserted just above, so the detail insert must
                    ' come first.
                    dtlOT.a_int_id_detalleGasto = dtl_detallegasto.a_int_id
                    dtlOT.a_int_id_documento_ot = dtb_programacion.Rows(0)("id_documento.ot")

                    'esto se pone aca (siempre debe ser 0 por ahora, no vamos a ligar items a los gastos de reportes)
                    dtlOT.a_int_id_itemDocumento = 0

                    dtlOT.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("gas_detalleGasto"), Nothing)
                Next
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_gas", "yaexistegasto")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the highest stored expense number plus one for the given company key, or 1 when none
    ''' exist. Example: if the top number is 41, the result is 42.
    ''' </summary>
    Private Function f_int_siguenteGasto(ByVal p_str_eid As String) As Integer
        Dim dtbGasto As DataTable = samm_datos.gas_gasto.f_dttgas_gastos("", "numero desc", "top 1 numero", p_str_eid)
        If dtbGasto.Rows.Count > 0 Then
            Return dtbGasto.Rows(0)("numero") + 1
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Runs on the first load and after every pick, so it rebuilds the order header, the item list,
    ''' the grid and which controls are visible.
    ''' </summary>
    Private Sub s_enlazarControlesGasto()
        Dim reporte As New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        Dim dtb_ordenes As DataTable = samm_datos.ort_programacion.f_dttort_programaciones("id_reporteTecnico=" & reporte.a_int_id, "", "", web.f_str_empresaActual())
        Dim documentoOT As New samm_datos.doc_documento_ot(CInt(dtb_ordenes.Rows(0)("id_documento.ot")), -1)
        lblOT.Text = documentoOT.a_str_prefijo & " - " & documentoOT.a_int_documento_numero

        ' The client name comes from the work order's client third party.
        lblCliente.Text = New samm_datos.ter_tercero(documentoOT.a_int_id_tercero_cliente, -1).a_str_tercero

        'siempre muestra otros solo los que no son servicios de alquiler
        s_cargarCatalogoOtro("active = 1 and periodoalquiler=0 and cat_catalogo_otro_cat_subtipocatalogo_id_tipocatalogo=" & 6) 'OTROS INSUMOS

        'cargamos el objeto del reporte si es nulo
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        End If

        ' No expense yet: the technician list is shown and save/approve are hidden. rbl_tecnicos
        ' being visible is the flag the handlers use to create the header.
        If m_obj_reporte.a_int_id_gasto = 0 Then
            '******** no hay tab de gastos creados  ********'
            rbl_tecnicos.Visible = True
            lbl_tecnicosGasto.Visible = True
            bti_aprobar.Visible = False
            btnAceptar.Visible = False
            s_cargarTecnicosReportados()
            a_int_idGasto = 0
        Else
            '******** si hay tab de gastos creados ********'
            rbl_tecnicos.Visible = False
            lbl_tecnicosGasto.Visible = False

            'cargamos los detalles de gastos
            Dim obj_gasto As New samm_datos.gas_gasto(m_obj_reporte.a_int_id_gasto, web.f_int_usuarioActual)
            a_int_idGasto = obj_gasto.a_int_id

            'si el documento ya fue aprobado no se permite la actualizacion
            If obj_gasto.a_int_id_estadoTipoDocumento > Documento.f_int_estadoDocumento("NUE", 0, web.f_str_empresaActual("doc_estadoTipoDocumento")) Then
                ' The stored state id is above the "NUE" one, so saving, approving and picking
                ' more items are hidden.
                bti_aprobar.Visible = False
                btnAceptar.Visible = False
                drp_otro.Visible = False
            Else
                bti_aprobar.Visible = True
                btnAceptar.Visible = True
                drp_otro.Visible = True
            End If

            ' Shows the current lines so their value and quantity can be edited.
            s_cargarDetalleGasto(obj_gasto)

        End If


    End Sub

    Private Sub s_cargarTecnicosReportados()

    End Sub


    ''' <summary>
    ''' Binds id, description, value and quantity for every line of the expense;
    ''' s_guardarDetalleGasto reads lbl_id, txt_valor and txt_cantidad from each resulting row.
    ''' </summary>
    Private Sub s_cargarDetalleGasto(ByRef p_gasto As samm_datos.gas_gasto)

        Dim dtb_gasto As DataTable = samm_datos.gas_detalleGasto.f_dttgas_detalleGastos("id_gasto=" & p_gasto.a_int_id, "", "id,detalleGasto as detalle,valor,cantidad", web.f_str_empresaActual("gas_detalleGasto"))

        grd_detalleGasto.DataSource = dtb_gasto
        grd_detalleGasto.DataBind()
    End Sub

    ''' <summary>
    ''' Uses the visibility of rbl_tecnicos, set by s_enlazarControlesGasto and kept across
    ''' postbacks, to choose between creating the header and saving the grid edits.
    ''' </summary>
    Private Sub s_guardarTabGasto()

        'cargamos el objeto del reporte si es nulo
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        End If

        'si se debe crear un tab debe ingresar a esta parte
        If rbl_tecnicos.Visible = True Then
            ' An empty selection creates the header without lines, because s_crearDetalleGasto
            ' ignores an empty list.
            s_crearGasto(drp_otro.SelectedValue)
        Else
            'si ya hay tab gasto se debe actualizar el insumo o eliminarlo
            s_guardarDetalleGasto()
        End If

    End Sub

    ''' <summary>
    ''' Each grid row is reloaded by its id, and only numeric entries overwrite the stored values.
    ''' Example: a value of "abc" keeps the stored value, while a quantity of "2" sets 2.
    ''' </summary>
    Private Sub s_guardarDetalleGasto()
        Dim det_gasto As samm_datos.gas_detalleGasto
        For Each fla_item As GridViewRow In grd_detalleGasto.Rows
            Dim lbl_detalleGasto As Label = fla_item.FindControl("lbl_id")
            det_gasto = New samm_datos.gas_detalleGasto(CInt(lbl_detalleGasto.Text), f_int_usuarioActual)

            'buscamos el valor
            Dim controlValor As TextBox = fla_item.FindControl("txt_valor")
            If IsNumeric(controlValor.Text) Then
                det_gasto.a_dbl_valor = CDbl(controlValor.Text)
            End If

            'buscamos la cantidad
            Dim controlCantidad As TextBox = fla_item.FindControl("txt_cantidad")
            If IsNumeric(controlCantidad.Text) Then
                det_gasto.a_dbl_cantidad = CDbl(controlCantidad.Text)
            End If

            det_gasto.f_strActualizar(Nothing)
        Next

    End Sub

    ''' <summary>
    ''' A pick either creates the expense with that item or adds a line to the existing expense.
    ''' Afterwards the page is rebound so the grid and visibility reflect the change.
    ''' </summary>
    Protected Sub drp_otro_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles drp_otro.SelectedIndexChanged

        'cargamos el objeto del reporte si es nulo
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), f_int_usuarioActual)
        End If

        'capturamos el insumo desde el dropdownlist
        If drp_otro.SelectedValue <> "" Then
            If rbl_tecnicos.Visible = True Then
                s_guardarTabGasto()
            Else
                s_crearDetalleGasto(m_obj_reporte.a_int_id_gasto, drp_otro.SelectedValue)
            End If

            s_enlazarControlesGasto()
        End If

    End Sub

    ''' <summary>
    ''' Legalizes the report's expense; an empty message counts as success and moves on to rep_6,
    ''' while any text stays on the page as the message.
    ''' </summary>
    Private Sub s_legalizarGasto()
        'cargamos el objeto del reporte si es nulo
        If m_obj_reporte Is Nothing Then
            m_obj_reporte = New samm_datos.ort_reporteTecnico(CInt(Request.QueryString("r")), -1)
        End If

        Dim obj_gasto As New samm_datos.gas_gasto(m_obj_reporte.a_int_id_gasto, web.f_int_usuarioActual)

        lbl_mensaje.Text = samm_logica.Gasto.f_str_legalizarGasto(obj_gasto, web.f_str_licencia(True), web.f_str_empresaActual("doc_itemDocumento"), web.f_int_usuarioActual)
        If lbl_mensaje.Text = "" Then
            Response.Redirect("rep_6.aspx?r=" & Request.QueryString("r"))
        End If
    End Sub

    Protected Sub bti_aprobar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bti_aprobar.Click
        s_legalizarGasto()
    End Sub

    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        s_guardarTabGasto()
    End Sub

    Protected Sub btnBuscar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuscar.Click
        s_filtrarDrop()
    End Sub

    ''' <summary>
    ''' Rebinds the list with active non-rental items whose name contains the typed text, after
    ''' passing it through f_str_AsegurarSQL in Like mode. Unlike the first load, this filter has no
    ''' catalogue-type condition. With an empty box, every active non-rental item is listed.
    ''' </summary>
    Private Sub s_filtrarDrop()
        drp_otro.ClearSelection()
        s_cargarCatalogoOtro(" active = 1 and periodoalquiler=0 and [catalogo.otro] like '%" & samm_logica.Seguridad.f_str_AsegurarSQL(txtCatalogo.Text, True, samm_logica.enu_tipoConsulta.[Like]) & "%' ")

    End Sub

End Class
