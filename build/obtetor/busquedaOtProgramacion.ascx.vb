' Drives a filter panel whose selector controls narrow one another and whose current selections
' are turned into a SQL condition string. s_enlazar binds the selectors. For a client user with a
' resolved third party, it preselects that party and narrows the branch and equipment lists to it.
' Picking a party or branch re-filters the dependent lists through s_tercero or s_sucursal. Each
' selection change, the date button and the radio list then raise filtrar, passing the string that
' f_str_obtenerFiltro builds from the child controls' current values.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web.web
Imports samm_logica

Partial Class controles_ort_inc_busquedaOtProgramacion
    Inherits obtetor.Componente

#Region "Propiedades"
    ''' <summary>
    ''' Shadows the base Profile with the typed default profile; DirectCast throws
    ''' InvalidCastException if Context.Profile is of a different type.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return DirectCast(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Raised with this control as sender and a CommandEventArgs whose CommandArgument holds the
    ''' filter string from f_str_obtenerFiltro.
    ''' </summary>
    Public Event filtrar As EventHandler
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Runs the base binding with p_id first, then binds and presets the child selectors, then
    ''' applies their CSS classes.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_inicializarControles()
        s_cssBusqueda()

    End Sub
    Private Sub s_inicializarControles()

        Dim l_esCliente As Boolean = Perfil.f_bool_esCliente(f_str_rolActual(), f_str_empresaUsuario())
        Dim l_esProveedor As Boolean = Perfil.f_bool_esProveedor(f_str_rolActual(), f_str_empresaUsuario())
        Dim l_idTercero As Integer = Perfil.f_int_terceroAutenticado(f_int_usuarioActual(), f_str_empresaActual())

        lbl_fecha_fh.Text = Resources.res_metadata.doc_documento_fecha_fh

        ' All four selectors are bound unfiltered first, so the client preselection below can
        ' re-bind branch and equipment with the narrowed filter.
        bus_sucursal.s_enlazar()
        bus_tercero.s_enlazar()
        bus_equipo.s_enlazar()
        bus_depto.s_enlazar()

        ' Preselection happens only for client users whose third party id is above zero; everyone
        ' else starts with no party chosen.
        If l_esCliente Then
            'Inicializar busqueda
            If l_idTercero > 0 Then
                bus_tercero.ValorSeleccionado = l_idTercero
                s_tercero(l_idTercero)
            End If
        End If
    End Sub

    Private Sub s_cssBusqueda()

        bus_sucursal.CssClass = "_bus"
        bus_tercero.CssClass = "_bus"
        bus_equipo.CssClass = "_bus"
        bus_depto.CssClass = "_bus"

        fec_fecha_fh.CssClass = "txt_fecha_bus"
        fec_fecha_fh.CssClassHora = "txt_hora_bus"

    End Sub

    ''' <summary>
    ''' An id of zero or less clears both temporary filters. For example, 42 gives both lists
    ''' "id_tercero=42", and then both are re-bound.
    ''' </summary>
    Public Sub s_tercero(ByVal p_int_idTercero As Integer)
        If p_int_idTercero > 0 Then
            bus_sucursal.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
            bus_equipo.a_str_filtroTemporal = "id_tercero=" & p_int_idTercero
        Else
            bus_sucursal.a_str_filtroTemporal = ""
            bus_equipo.a_str_filtroTemporal = ""
        End If

        bus_equipo.s_enlazar()
        bus_sucursal.s_enlazar()
    End Sub

    ''' <summary>
    ''' Overwrites the equipment filter and drops any id_tercero condition. After s_tercero(42) then
    ''' s_sucursal(7), equipment is filtered only by "id_sucursal=7".
    ''' </summary>
    Public Sub s_sucursal(ByVal p_int_idSucursal As Integer)
        If p_int_idSucursal > 0 Then
            bus_equipo.a_str_filtroTemporal = "id_sucursal=" & p_int_idSucursal
        Else
            bus_equipo.a_str_filtroTemporal = ""
        End If
        bus_equipo.s_enlazar()
    End Sub
#End Region

#Region "Funciones"
    Public Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and ". For example,
        ' equipment 5 and branch 3 with nothing else chosen give "1=1 and [id_equipo] =5 and
        ' [id_sucursal] =3"; values of zero or less count as no selection.
        Dim l_filtro As String = "1=1"

        If bus_equipo.ValorSeleccionado > 0 Then
            l_filtro = l_filtro & " and [id_equipo] =" & bus_equipo.ValorSeleccionado
        End If

        If bus_tercero.ValorSeleccionado > 0 Then
            l_filtro = l_filtro & " and [doc_documento_ot_id_tercero_cliente] =" & bus_tercero.ValorSeleccionado
        End If

        If bus_depto.ValorSeleccionado > 0 Then
            l_filtro = l_filtro & " and [id_departamentoSolicitud] =" & bus_depto.ValorSeleccionado
        End If

        If bus_sucursal.ValorSeleccionado > 0 Then
            l_filtro = l_filtro & " and [id_sucursal] =" & bus_sucursal.ValorSeleccionado
        End If

        If fec_fecha_fh.Texto <> "" Then
            ' Style 103 in convert reads the text as dd/mm/yyyy, so this Format pattern and that
            ' style code must change together. Only the date part is kept, so the lower bound is
            ' midnight of the chosen day and the upper bound is midnight of the day after it.
            l_filtro = l_filtro & " and [doc_documento_ot_fecha_fh] >= convert(smalldatetime, '" & _
                                    Format(fec_fecha_fh.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        ' The two date controls set independent bounds, so leaving either one empty gives an
        ' open-ended range on that side.
        If fec_fecha_fh_bus.Texto <> "" Then
            l_filtro = l_filtro & " and [doc_documento_ot_fecha_fh] < dateadd(day, 1, convert(smalldatetime, '" & _
                                    Format(fec_fecha_fh_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103))"
        End If

        If bus_zona.ValorSeleccionado > 0 Then
            l_filtro = l_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If

        ' "1" keeps only ids that have an active ort_programacion row with id_tipoprogramacion 6,
        ' "0" keeps only ids without one, and any other value adds no condition.
        If rbl_reporte.SelectedValue <> Nothing Then

            If rbl_reporte.SelectedValue = "1" Then
                'programada
                l_filtro += " and id in (select distinct [id_documento.ot] from ort_programacion where active=1 and id_tipoprogramacion=6)"
            Else
                If rbl_reporte.SelectedValue = "0" Then

                    'no programada
                    l_filtro += " and id not in (select distinct [id_documento.ot] from ort_programacion where active=1 and id_tipoprogramacion=6)"
                End If
            End If
        End If

        Return l_filtro
    End Function

#End Region

#Region "Eventos Controles"
    ''' <summary>
    ''' A party choice re-filters the branch and equipment lists before the filter string is built
    ''' from the current selections.
    ''' </summary>
    Protected Sub bus_tercero_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_tercero.seleccionar
        s_tercero(bus_tercero.ValorSeleccionado)

        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    ''' <summary>
    ''' A branch choice re-filters only the equipment list, then raises filtrar.
    ''' </summary>
    Protected Sub bus_sucursal_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_sucursal.seleccionar
        s_sucursal(bus_sucursal.ValorSeleccionado)
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    Protected Sub bti_buscarFecha_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_buscarFecha.Click
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    ''' <summary>
    ''' Department, equipment, the date button and the report choice only re-raise filtrar and leave
    ''' the other lists' filters as they are.
    ''' </summary>
    Protected Sub bus_depto_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_depto.seleccionar
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    Protected Sub bus_equipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_equipo.seleccionar
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub

    Protected Sub rbl_reporte_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_reporte.SelectedIndexChanged
        RaiseEvent filtrar(Me, New CommandEventArgs("filtrar", f_str_obtenerFiltro))
    End Sub
#End Region

End Class
