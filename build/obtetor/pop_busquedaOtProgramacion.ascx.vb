' Builds a SQL condition string from zone, equipment, third-party, branch, state and date-range
' choices, and returns it through OnAceptar when accept is clicked. Setting the parameter binds
' every selector and applies the search CSS classes. Choosing a third party narrows the branch and
' equipment lists, and choosing a branch narrows equipment again. The host control applies the
' returned string as a search filter.
Imports samm_web.web
Imports samm_web.web.utilidades
Imports samm_controles
Imports Resources
Imports samm_web.web.constantes
Imports System.Web.UI.WebControls

Partial Class controles_ort_pop_busquedaOtProgramacion
    Inherits samm_web.web.Componente

#Region "propiedades"

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Each time the parameter is set, the base stores it first, then every selector is rebound and
    ''' restyled.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        s_inicializarControles()
        s_cssBusqueda()
    End Sub

#End Region

#Region "metodos"

    ''' <summary>
    ''' The CommandArgument is the filter text, which the hosting selector applies to its search
    ''' box.
    ''' </summary>
    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("filtroAvanzado", f_str_obtenerFiltro))
    End Sub

    Private Sub s_inicializarControles()
        lbl_fecha_fh.Text = res_metadata.doc_documento_fecha_fh

        bus_sucursal.s_enlazar()
        bus_tercero.s_enlazar()
        bus_zona.s_enlazar()
        bus_equipo.s_enlazar()
        ' The state list is limited to id_tipoDocumento 2. The filter is set before binding so the
        ' bound list already uses it.
        bus_estado.a_str_filtros = "id_tipoDocumento=" & 2
        bus_estado.s_enlazar()

    End Sub

    Private Sub s_cssBusqueda()
        bus_sucursal.CssClass = "_bus"
        bus_zona.CssClass = "_bus"

        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"

        bus_tercero.CssClass = "_bus"
    End Sub

    ''' <summary>
    ''' A positive id filters both branch and equipment by that third party, and zero or less clears
    ''' both filters. Both lists are then rebound.
    ''' </summary>
    Public Sub s_tercero(ByVal p_int_idTercero As Integer)
        If p_int_idTercero > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
        Else
            bus_sucursal.a_str_filtroTemporal = String.Empty
            bus_equipo.a_str_filtroTemporal = String.Empty
        End If

        bus_equipo.s_enlazar()
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' This replaces the equipment filter rather than adding to it, so after a branch is chosen the
    ''' equipment list is filtered by branch only.
    ''' </summary>
    Public Sub s_sucursal(ByVal p_int_idSucursal As Integer)
        If p_int_idSucursal > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & p_int_idSucursal
        Else
            bus_equipo.a_str_filtroTemporal = String.Empty
        End If

        bus_equipo.s_enlazar()
    End Sub

    Public Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition begin with " and ". Zone 3 with state 5 gives
        ' "1=1 and [id_zona] =3 and [doc_documento_ot_id_estadoTipoDocumento] =5", and no choices
        ' give just "1=1".
        Dim strSubCadena As String = "1=1"

        If bus_zona.ValorSeleccionado > 0 Then
            strSubCadena &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If

        If bus_equipo.ValorSeleccionado > 0 Then
            strSubCadena &= " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        If bus_tercero.ValorSeleccionado > 0 Then
            strSubCadena &= " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then
            strSubCadena &= " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        If bus_estado.ValorSeleccionado > 0 Then
            strSubCadena &= " and [doc_documento_ot_id_estadoTipoDocumento] =" & bus_estado.ValorSeleccionado
        End If

        ' The date is written as dd/MM/yyyy, and SQL Server style 103 reads that day-month-year
        ' text back as midnight of that day.
        If fec_fecha_fh.Texto <> "" Then
            ' The same whole-day bounds as the filter of inc_busquedaOtProgramacion.
            strSubCadena &= " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & _
                                    Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        ' An end day D becomes "< D plus one day at midnight", so every time on D is still
        ' included.
        If fec_fecha_fh_bus.Texto <> "" Then
            strSubCadena &= " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & _
                                    Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If

        Return strSubCadena
    End Function
#End Region

#Region "eventos"
    ''' <summary>
    ''' A third-party pick cascades into the branch and equipment lists.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)
    End Sub

    ''' <summary>
    ''' A branch pick cascades into the equipment list.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_sucursal(bus_sucursal.ValorSeleccionado)
    End Sub
#End Region

End Class
