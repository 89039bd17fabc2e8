' Popup that inserts one equ_detalleAlquiler record for each item chosen in bus_repuesto, all tied
' to the document id passed as the parameter. s_establecerParametro keeps that id in ViewState,
' restricts the search control with a SQL subquery built from the id and binds the search. The
' CreaRepuesto button then inserts the records with the dates from fechadespacho and
' fechadesvolucion and raises OnAceptar with "consultarrepuestos". Page_Init applies the parameter
' again on postbacks while the stored id is still 0.
Imports samm_controles
Imports samm_web

Partial Class controles_alq_pop_repuestos
    Inherits Componente

    ''' <summary>
    ''' Reads as 0 when never set, and Page_Init takes 0 to mean the control is not set up yet.
    ''' </summary>
    Private Property a_int_idalquiler() As Integer
        Get
            Return ViewState("a_int_idalquiler")
        End Get

        Set(ByVal arg As Integer)
            ViewState("a_int_idalquiler") = arg
        End Set

    End Property

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        Dim dts_datos As New DataSet
        a_obj_pop.a_str_parametro = p_str
        'llega el id del alquiler
        a_int_idalquiler = p_str.Split("|")(0)
        'Con esto filtramos el repuesto dado que solo se verán los repuestos que estan entre los catalogos padre
        CType(bus_repuesto, busquedaAvanzada).a_str_filtroTemporal = "id in( select rep.id from [cat_catalogo.repuesto] rep inner join [cat_detalleTempario] det on rep.id =det.[id_catalogo] inner join [cat_catalogo.equipo_catalogo.tempario] temp on temp.[id_catalogo.tempario] =det.[id_catalogo.tempario] inner join equ_equipo equ on equ.[id_catalogo.equipo] =temp .[id_catalogo.equipo]  inner join equ_detalleAlquiler de on de.id_equipo= equ.id and equ.id>0 where de.[id_documento.Alquiler] in (" & a_int_idalquiler & "))"
        ' The search must be bound again after the filter changes so that it applies.
        bus_repuesto.s_enlazar()
    End Sub

    Private Sub CrearConfiguracionRepuesto()

        Dim componente_detallealquiler As capadatos.samm_datos.equ_detalleAlquiler
        ' Empty entries are dropped, so "3,,7," inserts two records for ids 3 and 7; an empty
        ' selection inserts nothing but still raises OnAceptar.
        For Each id As String In bus_repuesto.ValorSeleccionado.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            componente_detallealquiler = New capadatos.samm_datos.equ_detalleAlquiler(samm_web.web.f_int_usuarioActual)
            componente_detallealquiler.a_int_id_catalogo = id
            componente_detallealquiler.a_dat_fechaDespacho_ff = fechadespacho.FechaSeleccionada
            componente_detallealquiler.a_dat_fechaDevolucion_ff = fechadesvolucion.FechaSeleccionada
            ' Every inserted record gets the same two dates and the same document id.
            componente_detallealquiler.a_int_id_documento_alquiler = a_int_idalquiler
            componente_detallealquiler.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual())
        Next
        ' The command name tells the host which action to take after the inserts.
        MyBase.OnAceptar(New CommandEventArgs("consultarrepuestos", ""))
    End Sub

    Protected Sub CreaRepuesto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreaRepuesto.Click
        CrearConfiguracionRepuesto()
    End Sub

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If IsPostBack AndAlso a_int_idalquiler = 0 Then s_establecerParametro(a_obj_pop.a_str_parametro)
    End Sub
End Class
