Imports samm_controles
Imports samm_web
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Partial Class controles_alq_pop_equipo
    Inherits Componente
    ''' <summary>
    ''' ID of the rental document, taken from the first field of the parameter string and kept in
    ''' ViewState so it survives postbacks; Page_Init treats a value of zero as not yet set.
    ''' </summary>
    Private Property a_int_idalquiler() As Integer
        Get
            Return ViewState("a_int_idalquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idalquiler") = value
        End Set
    End Property
    ''' <summary>
    ''' Branch rows of the rental's client, kept in ViewState so the dropdown's data source is still
    ''' available after postbacks.
    ''' </summary>
    Private Property a_dtt_Sucursal() As DataTable
        Get
            Return ViewState("a_dtt_Sucursal")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_Sucursal") = value
        End Set
    End Property

    ''' <summary>
    ''' metdo estableer paráetros
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim dts_estados As DataSet = New DataSet()
        a_obj_pop.a_str_parametro = p_str
        ' The first pipe-separated field is the rental ID, so "15|abc" gives 15; a first field
        ' that is not numeric makes the implicit conversion throw.
        a_int_idalquiler = p_str.Split("|")(0)
        ' Must run before drp_sucursal is bound, because it is what fills a_dtt_Sucursal.
        f_dbl_obtenerSucursal(a_int_idalquiler)
        bus_equipo.s_enlazar()
        drp_sucursal.DataSource = Me.a_dtt_Sucursal
        drp_sucursal.DataTextField = "sucursal"
        drp_sucursal.DataValueField = "id"
        drp_sucursal.DataBind()

    End Sub

    ''' <summary>
    ''' Crea la configuracion para enviar el documento a 
    '''guardar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CrearConfiguracion()
        Dim arr_seleccionada As String
        Dim dlleAlquiler As equ_detalleAlquiler
        ' The picker's selection is read as a comma-separated list of equipment IDs, so "4,9"
        ' produces two rental detail rows.
        arr_seleccionada = CType(bus_equipo.ValorSeleccionado, String)
        ' With nothing selected, no rows are inserted and OnAceptar is not raised, so the popup
        ' stays open unchanged.
        If String.IsNullOrEmpty(arr_seleccionada) Then Exit Sub
        For Each str_id As String In arr_seleccionada.Split(",")
            dlleAlquiler = New equ_detalleAlquiler(samm_web.web.f_int_usuarioActual)
            dlleAlquiler.a_int_id_equipo = str_id
            ' Every inserted row gets the same branch, dispatch date and return date from the
            ' form.
            dlleAlquiler.a_int_id_sucursal = drp_sucursal.SelectedValue
            dlleAlquiler.a_dat_fechaDespacho_ff = fechadespacho.FechaSeleccionada
            dlleAlquiler.a_dat_fechaDevolucion_ff = fechadesvolucion.FechaSeleccionada
            dlleAlquiler.a_int_id_documento_alquiler = a_int_idalquiler
            dlleAlquiler.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual)
            
        Next
        ' Raised once, after all inserts, with the command name "consultar".
        OnAceptar(New CommandEventArgs("consultar", ""))
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' On a postback where ViewState holds no rental ID, the parameter saved on a_obj_pop is
        ' applied again so the ID, equipment picker and branch dropdown are restored.
        If Page.IsPostBack Then
            If a_int_idalquiler = 0 Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Controlador para el evento click del botón aceptar 
    ''' </summary>
    ''' <param name="sender">Objeto que ejecuta el evento</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub AgregarEquipo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AgregarEquipo.Click
        CrearConfiguracion()
    End Sub

    Private Function f_dbl_obtenerSucursal(ByVal p_int_detallealquier As Integer) As Double
        ' Loads the branches belonging to the third party set as id_tercero_cliente on the
        ' doc_documento with this ID, for the current company; the result is stored in
        ' a_dtt_Sucursal.
        a_dtt_Sucursal = capadatos.samm_datos.ter_sucursal.f_dttter_sucursales("id_tercero in (select id_tercero_cliente from doc_documento where id=" & p_int_detallealquier & ")", "", "", samm_web.web.f_str_empresaActual)
    End Function
End Class
