' Lets a user tick mail-sending options for the record whose id is a_int_idCargo, and saves that
' choice. s_enlazar stores the id in ViewState, fills the checkbox list with every option of the
' current company and ticks the ones already active for that id. The accept button collects the
' ticked ids into an array and passes it with the id to the data layer, then shows the returned
' message.
Partial Class controles_seg_inc_cargoEnvioCorreo
    Inherits Componente

#Region "Propiedades"

    ''' <summary>
    ''' Kept in ViewState so the id set by s_enlazar is still there on the postback of the accept
    ''' click; it reads as 0 before it is ever set.
    ''' </summary>
    Public Property a_int_idCargo() As Integer
        Get
            Return ViewState("a_int_idCargo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idCargo") = value
        End Set
    End Property

#End Region

#Region "Eventos"


    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click

        Me.s_guardar()
    End Sub


#End Region

#Region "Metodos y Funciones"
    ''' <summary>
    ''' Must run before any save, because it sets a_int_idCargo and builds the list items;
    ''' s_seleccionar runs after DataBind because it can only tick items that already exist.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idCargo As Integer)
        MyBase.s_enlazar(p_int_idCargo)

        Me.a_int_idCargo = p_int_idCargo
        Dim dta_envioCorreo As DataTable
        dta_envioCorreo = capadatos.samm_datos.gen_envioCorreo.f_dttgen_envioCorreos("", "", "id, enviocorreo", samm_web.web.f_str_empresaActual())
        Me.cbl_correo.DataSource = dta_envioCorreo
        Me.cbl_correo.DataTextField = "enviocorreo"
        Me.cbl_correo.DataValueField = "id"
        Me.cbl_correo.DataBind()

        Me.s_seleccionar()
    End Sub

    Private Sub s_seleccionar()
        Dim dta_cargoEnvioCorreo As DataTable
        Dim dtr_cargoEnvioCorreo As DataRow
        ' The filter is built by joining the stored id into the text, and only rows flagged active
        ' tick an item.
        dta_cargoEnvioCorreo = capadatos.samm_datos.seg_cargo_envioCorreo.f_dttseg_cargo_envioCorreos("id_cargo=" & Me.a_int_idCargo, "", "id_enviocorreo, active ", samm_web.web.f_str_empresaActual())
        For Each dtr_cargoEnvioCorreo In dta_cargoEnvioCorreo.Rows
            If CType(dtr_cargoEnvioCorreo("active"), Boolean) Then
                Me.cbl_correo.Items.FindByValue(CType(dtr_cargoEnvioCorreo("id_enviocorreo"), String)).Selected = True
            End If
        Next
    End Sub

    Private Sub s_guardar()
        Dim str_mensaje As String
        str_mensaje = New capadatos.samm_datos.seg_cargo_envioCorreo(samm_web.web.f_int_usuarioActual()).f_str_actualizarXcargo(Me.f_intV_crearLista(), Me.a_int_idCargo, samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia(True))
        Me.lbl_mensaje.Text = str_mensaje
    End Sub

    Private Function f_intV_crearLista() As Integer()
        ' Starts with one element and the next line cuts it to an upper bound of -1, so when
        ' nothing is selected an empty array is returned.
        Dim int_lista(0) As Integer

        ReDim Preserve int_lista(UBound(int_lista) - 1)
        For Each it As System.Web.UI.WebControls.ListItem In Me.cbl_correo.Items
            If it.Selected Then
                ' Grows by one slot for each selected item, e.g. items with values 3 and 7
                ' selected give {3, 7}.
                ReDim Preserve int_lista(int_lista.Length)
                int_lista(int_lista.Length - 1) = CType(it.Value, Integer)
            End If
        Next

        Return int_lista
    End Function
#End Region


End Class
