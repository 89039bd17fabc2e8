' Manages the price bands of a tariff: a start value, an end value and a price per band. Rows are
' shown in an editable grid. New adds an empty active band at once, and Accept validates that no
' two bands cross before saving every row. Delete is two steps: bti_eliminar_Click opens the
' page's shared confirmation popup, and the popup's accept event calls bti_confirmar_Click, which
' deactivates the selected band and rebinds. Every rebind is followed by s_validarCaracteres, so
' the input filters are set again on the new rows.
Imports AjaxControlToolkit
Imports System.Data
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_web
Imports samm_logica

Partial Class controles_cat_inc_tarifasRango
    Inherits Componente
#Region "PROPIEDADES"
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
#End Region
#Region "EVENTOS"
    Protected Sub bti_nuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_nuevo.Click
        s_agregar()
    End Sub

    ''' <summary>
    ''' Wired to the popup's accept event, not to a button in the markup. When it arrives with event
    ''' arguments the selected band is deleted. Either way the grid is rebound from the database.
    ''' </summary>
    Protected Sub bti_confirmar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If e IsNot Nothing Then
            s_eliminar()
        End If

        s_enlazar(a_int_idRegistro)
    End Sub
    Protected Sub bti_eliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_eliminar.Click
        ' Nothing happens without a selected row. s_eliminar later reads the row at SelectedIndex.
        If grd_tarifas.SelectedIndex > -1 Then
            s_propiedadesPopup()
        End If
    End Sub
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_actualizarRegistros()
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A handler added with AddHandler lasts only for the current request. It is attached on
        ' every Load so it is in place when the popup raises aceptar on the confirming postback.
        AddHandler DirectCast(Page, samm_web.FormularioASPX).popup.aceptar, AddressOf bti_confirmar_Click
    End Sub

#End Region



#Region "E N L A Z A R"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        If p_id > 0 Then
            s_enlazarGrilla()
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        Dim mdtt_rangos As DataTable

        mdtt_rangos = cat_tarifaRango.f_dttcat_tarifaRangos("id_tarifa=" & a_int_idRegistro, "", "id,rangoInicio,rangoFin,precio", web.f_str_empresaActual("cat_tarifa"))
        grd_tarifas.DataSource = mdtt_rangos
        grd_tarifas.DataBind()

        s_validarCaracteres()
    End Sub

    Private Sub s_validarCaracteres()
        Dim ftb As FilteredTextBoxExtender
        For Each row As GridViewRow In grd_tarifas.Rows
            ftb = CType(row.FindControl("ftb_precio"), FilteredTextBoxExtender)
            ftb.ValidChars = Aplicacion.f_str_validarCaracteres
            ' The allowed characters come from the application settings. When they are exactly a
            ' comma, each of the three boxes also gets the client keypress handler pulsaNumero.
            If ftb.ValidChars = "," Then
                CType(row.FindControl("txt_precio"), TextBox).Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            ftb = CType(row.FindControl("ftb_rangoInicio"), FilteredTextBoxExtender)
            ftb.ValidChars = Aplicacion.f_str_validarCaracteres
            If ftb.ValidChars = "," Then
                CType(row.FindControl("txt_rangoInicio"), TextBox).Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            ftb = CType(row.FindControl("ftb_rangoFin"), FilteredTextBoxExtender)
            ftb.ValidChars = Aplicacion.f_str_validarCaracteres
            If ftb.ValidChars = "," Then
                CType(row.FindControl("txt_rangoFin"), TextBox).Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Next
    End Sub

    Private Sub s_agregar()
        ' Inserts an active band with no start, end or price, then reloads and reapplies the
        ' filters so the new empty row can be edited.
        Dim mdat_tarifaRangos As New cat_tarifaRango(web.f_int_usuarioActual)
        Dim mdtt_rangos As DataTable

        mdat_tarifaRangos.a_bol_active = True
        mdat_tarifaRangos.a_int_id_tarifa = a_int_idRegistro
        mdat_tarifaRangos.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_tarifa"), Nothing)

        mdtt_rangos = cat_tarifaRango.f_dttcat_tarifaRangos("id_tarifa=" & a_int_idRegistro, "", "id,rangoInicio,rangoFin,precio", web.f_str_empresaActual("cat_tarifa"))
        grd_tarifas.DataSource = mdtt_rangos
        grd_tarifas.DataBind()
        s_validarCaracteres()

    End Sub


#End Region

#Region "ELIMINAR"

    Private Sub s_propiedadesPopup()
        ' Configures the page-level popup shared by the form and makes it visible. The delete
        ' itself waits for the user to confirm.
        DirectCast(Page, FormularioASPX).popup.a_str_parametro = "eliminarTAB|" & Resources.res_mensajes.confirmarEliminacion
        DirectCast(Page, FormularioASPX).popup.a_bol_mostrarSAMM = True
        DirectCast(Page, FormularioASPX).popup.a_str_titulo = "Eliminar Rango"
        DirectCast(Page, FormularioASPX).popup.a_bol_visible = True
    End Sub

    Private Sub s_eliminar()
        Dim mdat_tarifaRango As cat_tarifaRango
        Dim mint_idRango As Integer

        mint_idRango = CInt(CType(grd_tarifas.Rows(grd_tarifas.SelectedIndex).FindControl("lbl_id"), Label).Text)

        ' Delete is soft: the band is marked inactive through f_strActivar, not removed.
        If mint_idRango > 0 Then
            mdat_tarifaRango = New cat_tarifaRango(mint_idRango, web.f_int_usuarioActual)
            mdat_tarifaRango.a_bol_active = False
            mdat_tarifaRango.f_strActivar(Nothing)
        End If
    End Sub

#Region "ACTUALIZAR"

    Private Sub s_actualizarRegistros()
        Dim mdat_tarifaRango As cat_tarifaRango

        ' Saves only when no bands overlap. Otherwise nothing is written and a crossed-ranges
        ' message is shown. Every row's three boxes are parsed with CDbl in the current culture.
        If f_bol_validarRangos() Then
            For Each mrow_fila As GridViewRow In grd_tarifas.Rows
                mdat_tarifaRango = New cat_tarifaRango(CInt(CType(mrow_fila.FindControl("lbl_id"), Label).Text), web.f_int_usuarioActual)
                mdat_tarifaRango.a_dbl_rangoInicio = CDbl(CType(mrow_fila.FindControl("txt_rangoInicio"), TextBox).Text)
                mdat_tarifaRango.a_dbl_rangoFin = CDbl(CType(mrow_fila.FindControl("txt_rangoFin"), TextBox).Text)
                mdat_tarifaRango.a_dbl_precio = CDbl(CType(mrow_fila.FindControl("txt_precio"), TextBox).Text)
                mdat_tarifaRango.f_strActualizar(Nothing)
            Next

            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.rangosCruzados
        End If
    End Sub

    ''' <summary>
    ''' Compares each band with every other band. The check fails if the other band's start is above
    ''' its own end, or if the other band reaches strictly inside this one. Example: [0,10] against
    ''' [5,15] fails because 5 &gt; 0 and 5 &lt; 10. [0,10] against [10,20] passes because 10 &lt;
    ''' 10 is false, so bands may share an endpoint. A grid with zero or one row always returns
    ''' True.
    ''' </summary>
    Private Function f_bol_validarRangos() As Boolean
        Dim mdbl_rangoInicio As Double = 0
        Dim mdbl_rangoFin As Double = 0
        Dim mdbl_rangoInicio2 As Double = 0
        Dim mdbl_rangoFin2 As Double = 0

        For Each mrow_fila As GridViewRow In grd_tarifas.Rows
            mdbl_rangoInicio = CDbl(CType(mrow_fila.FindControl("txt_rangoInicio"), TextBox).Text)
            mdbl_rangoFin = CDbl(CType(mrow_fila.FindControl("txt_rangoFin"), TextBox).Text)

            For Each mrow_fila2 As GridViewRow In grd_tarifas.Rows
                mdbl_rangoInicio2 = CDbl(CType(mrow_fila2.FindControl("txt_rangoInicio"), TextBox).Text)
                mdbl_rangoFin2 = CDbl(CType(mrow_fila2.FindControl("txt_rangoFin"), TextBox).Text)

                If mrow_fila.RowIndex = mrow_fila2.RowIndex Then : Continue For : End If

                If mdbl_rangoInicio2 > mdbl_rangoFin2 Then
                    Return False
                ElseIf mdbl_rangoInicio2 > mdbl_rangoInicio And mdbl_rangoInicio2 < mdbl_rangoFin Then
                    Return False
                ElseIf mdbl_rangoFin2 > mdbl_rangoInicio And mdbl_rangoInicio2 < mdbl_rangoFin Then
                    Return False
                End If

            Next
        Next

        Return True
    End Function

#End Region

#End Region
End Class
