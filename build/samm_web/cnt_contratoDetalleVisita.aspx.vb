' Drives a three-step wizard for one contract visit detail, with the steps estrategia, buscar and
' informacion. Each step is a child control shown as a tab. On first load the page reads the
' detail or contract id from the URL, opens the estrategia step and fills the contract summary. On
' a postback it restores the active tab from the step stored in ViewState before any control
' events run. Each child control raises aceptar or atras with a CommandEventArgs that carries the
' detail id, and the handlers store that id and switch to the next or previous step.
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Partial Class forms_cnt_cnt_contratoDetalleVisita
    Inherits FormularioASPX

#Region "Propiedades y Variables"
    ''' <summary>
    ''' These values are kept in ViewState so they survive postbacks. An unset key returns Nothing,
    ''' which converts to 0 for the Integer properties.
    ''' </summary>
    Private Property a_int_idContrato() As Integer
        Get
            Return ViewState("a_int_idContrato")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idContrato") = value
        End Set
    End Property
    Private Property a_int_idEstadoContrato() As enu_estadoContrato
        Get
            Return ViewState("a_int_idEstadoContrato")
        End Get
        Set(ByVal value As enu_estadoContrato)
            ViewState("a_int_idEstadoContrato") = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 means no detail record has been chosen yet, which is the add case.
    ''' </summary>
    Private Property a_int_idDetalle() As Integer
        Get
            Return ViewState("a_int_idDetalle")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idDetalle") = value
        End Set
    End Property
#End Region

#Region "Metodos Predeterminados"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The tabs are bound on every request, postbacks included, so the tab control exists
        ' before its Tab event is raised.
        s_crearTabs()
        popup = pop_temparios

        If Not IsPostBack Then

            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "contrato", "../../js/Contrato/contrato.js?" & samm_logica.Aplicacion.f_str_version())

            'Parametros URL
            s_parametroURL()

            'Por defecto el estado va a 0
            a_int_idEstadoContrato = samm_logica.enu_estadoContrato.estrategia

            'Selecciona el primer tab
            s_activarTab("estrategia")

            'Llenar informacion
            s_llenarInformacion()

        Else
            ' This restores the tab from the stored step so the Tabs_Tab and child-control
            ' handlers that run after Page_Load see the current step.
            s_redireccionarTab()
        End If

    End Sub
#End Region

#Region "Metodos Creados"

    Sub s_llenarInformacion()
        inf_contrato.a_str_tabla = "cnt_contrato"
        inf_contrato.a_int_id = a_int_idContrato
        ' The contract information table is rendered to plain HTML text and handed to inf_contrato
        ' together with the table name and id.
        inf_contrato.a_str_textoHtml = web.f_str_controlToHtmlPlano(afiliacion.f_tbl_Informacion(a_int_idContrato, True), False)
        inf_contrato.s_eligeTabla()
    End Sub

    Private Sub s_redireccionarTab()

        ' A step value that matches no case leaves the active tab unchanged.
        Select Case a_int_idEstadoContrato
            Case samm_logica.enu_estadoContrato.estrategia

                Tabs.a_str_tabActivo = "estrategia"

            Case samm_logica.enu_estadoContrato.buscar

                Tabs.a_str_tabActivo = "buscar"

            Case samm_logica.enu_estadoContrato.informacion

                Tabs.a_str_tabActivo = "informacion"

        End Select

    End Sub

    Private Sub s_parametroURL()
        ' The cdv parameter takes precedence over c. With ?cdv=5 the detail id is 5 and the
        ' contract id is read from that record. With only ?c=7 the contract id is 7 and the detail
        ' id stays 0. With neither, both ids stay 0.
        If Request.QueryString("cdv") <> "" Then
            '---Modificar el Registro
            a_int_idDetalle = Request.QueryString("cdv")
            ' The detail record is loaded only to find out which contract it belongs to.
            Dim cntDetalleVisita As New capadatos.samm_datos.cnt_contratoDetalleVisita(a_int_idDetalle, -1)
            a_int_idContrato = cntDetalleVisita.a_int_id_contrato
        ElseIf Request.QueryString("c") <> "" Then
            '---Agregar el Registro
            a_int_idContrato = Request.QueryString("c")
        End If

    End Sub
    Private Sub s_crearTabs()

        Tabs.s_enlazar()

    End Sub

    Private Sub s_activarTab(ByVal p_str_tabActivo As String)

        ' Each case shows exactly one child control, records the tab and step, and binds that
        ' control with the current detail id.
        Select Case p_str_tabActivo

            Case "estrategia"

                inc_buscar.Visible = False
                inc_equipos.Visible = False
                inc_estrategia.Visible = True
                Tabs.s_inhabilitarLinks()

                Tabs.a_str_tabActivo = p_str_tabActivo

                a_int_idEstadoContrato = enu_estadoContrato.estrategia

                ' For a new detail, the strategy control is first given the contract id, because
                ' there is no detail id it could use yet.
                If Me.a_int_idDetalle = 0 Then inc_estrategia.s_establecerParametro(Me.a_int_idContrato)
                inc_estrategia.s_enlazar(a_int_idDetalle)

            Case "buscar"

                inc_buscar.Visible = True
                inc_equipos.Visible = False
                inc_estrategia.Visible = False

                Tabs.a_str_tabActivo = p_str_tabActivo

                a_int_idEstadoContrato = enu_estadoContrato.buscar

                inc_buscar.s_enlazar(a_int_idDetalle)

            Case "informacion"

                inc_buscar.Visible = False
                inc_equipos.Visible = True
                inc_estrategia.Visible = False

                Tabs.a_str_tabActivo = p_str_tabActivo

                a_int_idEstadoContrato = enu_estadoContrato.informacion

                inc_equipos.s_enlazar(a_int_idDetalle)

        End Select

    End Sub
#End Region

#Region "Metodos Controles"
    Protected Sub Tabs_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.Tab

        s_activarTab(Tabs.a_str_tabActivo)

    End Sub
    Protected Sub inc_estrategia_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles inc_estrategia.aceptar

        ' The event is ignored unless the command name matches. Its CommandArgument becomes the
        ' detail id used by the next step.
        If CType(e, CommandEventArgs).CommandName = "estrategia" Then

            a_int_idDetalle = CType(e, CommandEventArgs).CommandArgument
            a_int_idEstadoContrato = enu_estadoContrato.estrategia
            s_activarTab("buscar")

        End If


    End Sub
    Protected Sub inc_buscar_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles inc_buscar.aceptar


        If CType(e, CommandEventArgs).CommandName = "buscar" Then

            a_int_idDetalle = CType(e, CommandEventArgs).CommandArgument
            a_int_idEstadoContrato = enu_estadoContrato.buscar
            s_activarTab("informacion")

        End If

    End Sub

    Protected Sub inc_buscar_atras(ByVal sender As Object, ByVal e As System.EventArgs) Handles inc_buscar.atras

        ' Going back also takes the detail id from the argument, so the estrategia step rebinds to
        ' that record.
        If CType(e, CommandEventArgs).CommandName = "atras" Then

            a_int_idDetalle = CType(e, CommandEventArgs).CommandArgument
            a_int_idEstadoContrato = enu_estadoContrato.estrategia
            s_activarTab("estrategia")

        End If

    End Sub

    Protected Sub inc_equipos_atras(ByVal sender As Object, ByVal e As System.EventArgs) Handles inc_equipos.atras

        ' Unlike the other handlers, this one keeps the current detail id and returns to the
        ' buscar step.
        If CType(e, CommandEventArgs).CommandName = "atras" Then
            a_int_idEstadoContrato = enu_estadoContrato.estrategia
            s_activarTab("buscar")
        End If

    End Sub

#End Region

End Class
