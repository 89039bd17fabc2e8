Imports samm_controles
Imports capadatos.samm_datos
Imports controles
Imports System.Web.UI.WebControls
Partial Class controles_alq_pop_sucursal
    Inherits Componente

    ''' <summary>
    ''' Rental document ID, taken from the first field of the parameter and kept in ViewState across
    ''' postbacks.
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
    ''' Comma-separated IDs of the rental detail rows whose branch will change, taken from the
    ''' second parameter field.
    ''' </summary>
    Private Property a_str_idsdetalle() As String
        Get
            Return ViewState("a_str_idsdetalle")
        End Get
        Set(ByVal value As String)
            ViewState("a_str_idsdetalle") = value
        End Set
    End Property
    ''' <summary>
    ''' metdo estableer paráetros
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim int_cliente As Integer
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        a_int_idalquiler = p_str.Split("|")(0)
        a_str_idsdetalle = p_str.Split("|")(1)
        ' Loads the rental document to find its client; only that client's branches are offered.
        Dim doc_dto As New doc_documento_alquiler(a_int_idalquiler, 1)
        int_cliente = doc_dto.a_int_id_tercero_cliente
        ' Clears any earlier selection, then limits the picker to the client's active branches
        ' before binding it.
        bus_sucursal.ValorSeleccionado = 0
        bus_sucursal.a_str_filtroTemporal = "active = 1 and id_tercero = " & int_cliente
        bus_sucursal.s_enlazar()
        Me.lbl_sucursal.Text = samcore.Aplicacion.f_str_textoRecurso("res_controles", "sucursal")


    End Sub

    ''' <summary>
    ''' Controlador para el evento click del botón aceptar 
    ''' </summary>
    ''' <param name="sender">Objeto que ejecuta el evento</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_guardarSucursal_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardarSucursal.Click
        Dim str_accionEjecutada, str_sucursal As String
        str_accionEjecutada = ""
        str_sucursal = bus_sucursal.ValorSeleccionado
        ' Each detail ID is loaded, given the chosen branch and updated, so "3,8" updates two
        ' rows.
        For Each str_id As String In a_str_idsdetalle.Split(",")
            Dim dto_detalle As New equ_detalleAlquiler(str_id, 1)
            dto_detalle.a_int_id_sucursal = str_sucursal
            ' The update results are concatenated; an empty total means every update returned no
            ' message.
            str_accionEjecutada += dto_detalle.f_strActualizar
        Next
        ' OnAceptar is raised only when all updates were silent; otherwise the collected messages
        ' are thrown as one exception, after the earlier updates have already been applied.
        If str_accionEjecutada = "" Then
            OnAceptar(Me, New CommandEventArgs("consultar", ""))
        Else
            Throw New Exception(str_accionEjecutada)
        End If
    End Sub
End Class
