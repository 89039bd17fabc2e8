' For one catalog part, shows two grids of replacement records with id_tipoReemplazo 2: one lists
' records whose first part column equals the current record id, the other lists records whose
' second part column does. Binding with a positive id shows every grid and button, fills both
' grids and sets the new-record buttons' scripts. A zero or negative id hides them all. Selecting
' a row rewires that grid's edit button to open the row's record in a new window, and the refresh
' button rebinds from the stored record id.
Imports samm_web
Imports capadatos
Imports System.Web.UI

Partial Class controles_cat_inc_supercedido
    Inherits samm_web.Componente
    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub bti_actualizar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinds from a_int_idRegistro, so both grids reload for the same part without a new id
        ' being passed in.
        s_enlazar(Me.a_int_idRegistro)
    End Sub

    Protected Sub gri_supercedido_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_supercedidos.Seleccionar
        ' The trailing return false cancels the button's postback, so a click only opens the
        ' window. Until a row is selected, the button keeps whatever script it had before.
        Me.bti_editar_supercedido.OnClientClick = "window.open('" & f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=s&id=" & Me.gri_supercedidos.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub

    Protected Sub gri_supercede_Seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles gri_supercede.Seleccionar
        Me.bti_editar_supercede.OnClientClick = "window.open('" & f_str_sitioWeb() & "/forms/cat/cat_reemplazo.aspx?t=s&id=" & Me.gri_supercede.a_int_valorSeleccionado & "','_blank','');return false;"
    End Sub



    Public Overrides Sub s_enlazar(ByVal p_idRepuesto As Integer)
        ' The base call runs first. The grid queries and button scripts below read
        ' a_int_idRegistro, not p_idRepuesto, so they use its value after this call.
        MyBase.s_enlazar(p_idRepuesto)
        If p_idRepuesto > 0 Then
            s_mostrarControles()
            s_enlazarGrilla()
            ' repO and repE pass the current id to the new-record form on opposite sides of the
            ' pair, matching the two grid filters.
            Me.bti_nuevo_supercedido.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=s&repO=" & Me.a_int_idRegistro & "');return false;"
            Me.bti_nuevo_supercede.OnClientClick = "popup_ventanaNuevo('cat_reemplazo','' ,'' ,'' ,'&t=s&repE=" & Me.a_int_idRegistro & "');return false;"
        Else
            ' Zero or negative ids hide every grid and button instead of querying.
            s_ocultarControles()
        End If
    End Sub

    Private Sub s_mostrarControles()
        Me.gri_supercedidos.Visible = True
        Me.gri_supercede.Visible = True
        Me.bti_editar_supercede.Visible = True
        Me.bti_nuevo_supercede.Visible = True

        Me.bti_editar_supercedido.Visible = True
        Me.bti_nuevo_supercedido.Visible = True
    End Sub

    Private Sub s_ocultarControles()
        Me.gri_supercedidos.Visible = False
        Me.gri_supercede.Visible = False
        Me.bti_editar_supercede.Visible = False
        Me.bti_nuevo_supercede.Visible = False
        Me.bti_editar_supercedido.Visible = False
        Me.bti_nuevo_supercedido.Visible = False
    End Sub

    Private Sub s_enlazarGrilla()
        Dim dttcatReemplazo As DataTable
        ' The filter is built by concatenating the id into the condition text. Rows come newest
        ' modification first and are scoped by f_str_empresaActual for the part table.
        dttcatReemplazo = samm_datos.cat_reemplazo.f_dttcat_reemplazos("id_tipoReemplazo=" & 2 & " and [id_catalogo.repuesto]=" & Me.a_int_idRegistro, " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario],[cat_catalogo_repuesto_catalogo_codigo],[cat_catalogo.repuesto_1_catalogo.repuesto],[cat_catalogo_repuesto_1_catalogo_codigo] ,[cat_catalogo_repuesto_1_codigoInventario] ", f_str_empresaActual("cat_catalogo.repuesto"))
        Me.gri_supercedidos.s_enlazar(dttcatReemplazo, False)
        ' Same query, but the id is matched against the second part column, so this grid lists the
        ' records where the part sits on the other side of the pair.
        dttcatReemplazo = samm_datos.cat_reemplazo.f_dttcat_reemplazos("id_tipoReemplazo=" & 2 & " and [id_catalogo.repuesto_1]=" & Me.a_int_idRegistro, " fechamodificacion desc ", "id,[cat_catalogo.repuesto_catalogo.repuesto],[cat_catalogo_repuesto_codigoInventario],[cat_catalogo_repuesto_catalogo_codigo],[cat_catalogo.repuesto_1_catalogo.repuesto],[cat_catalogo_repuesto_1_catalogo_codigo],[cat_catalogo_repuesto_1_codigoInventario] ", f_str_empresaActual("cat_catalogo.repuesto"))
        Me.gri_supercede.s_enlazar(dttcatReemplazo, False)
    End Sub

End Class
