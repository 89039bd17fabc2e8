' Edits the discount percentage each catalogue type gets under one price list. s_enlazar shows the
' grid and save button only for a saved price list (id > 0). s_enlazarGrilla loads the stored
' percentages, or, if there are none yet, lists every catalogue type with an empty percentage
' column. A ViewState flag records which of the two grids is showing, and s_guardar reads it on
' postback to choose between inserting new rows and updating existing ones.
Imports System.Web.UI.WebControls
Imports System.Data
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI
Imports samm_web.web
Imports System.Globalization

Partial Class controles_cat_inc_descuento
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
    ''' <summary>
    ''' Kept in ViewState so it survives from the bind to the save postback. Before it is first set,
    ''' CType(Nothing, Boolean) reads as False, so the update branch is taken.
    ''' </summary>
    Private Property m_bol_primeraVez() As Boolean
        Get
            Return CType(ViewState("m_bol_primeraVez"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_primeraVez") = value
        End Set
    End Property
#End Region
#Region "EVENTOS"
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub
#End Region
#Region "ENLAZAR"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        If p_id > 0 Then
            s_enlazarGrilla()

            grd_tipocatalogo.Visible = True
            bti_aceptar.Visible = True
        Else
            grd_tipocatalogo.Visible = False
            bti_aceptar.Visible = False
        End If
    End Sub

    Private Sub s_enlazarGrilla()
        Dim mdtt_tipocatalogo_listaprecio As DataTable

        mdtt_tipocatalogo_listaprecio = cat_tipoCatalogo_listaPrecio.f_dttcat_tipoCatalogo_listaPrecios("id_listaprecio=" & a_int_idRegistro, "", "id,active,id_tipocatalogo,cat_tipocatalogo_tipocatalogo,porcentaje", f_str_empresaActual("cat_listaprecio"))

        grd_tipocatalogo.DataSource = mdtt_tipocatalogo_listaprecio
        grd_tipocatalogo.DataBind()

        ' No stored rows means this price list has never been saved. The control then falls back
        ' to the full catalogue-type list and records first-time mode. Otherwise it clears the
        ' flag so saves update.
        If grd_tipocatalogo.Rows.Count = 0 Then
            s_crargarTiposCatalogo()
        Else
            m_bol_primeraVez = False
        End If
    End Sub

    Private Sub s_crargarTiposCatalogo()
        Dim mdtt_tipoCatalogo As DataTable

        m_bol_primeraVez = True

        mdtt_tipoCatalogo = cat_tipoCatalogo.f_dttcat_tipoCatalogos("", "", "id,active,tipocatalogo as cat_tipocatalogo_tipocatalogo", f_str_empresaActual("cat_tipocatalogo"))
        ' An untyped porcentaje column is added so the grid template binding that field finds it.
        ' Each row starts with no value.
        mdtt_tipoCatalogo.Columns.Add(New DataColumn("porcentaje"))

        grd_tipocatalogo.DataSource = mdtt_tipoCatalogo
        grd_tipocatalogo.DataBind()
    End Sub

    Private Sub s_guardar()
        Dim mdat_descuentoPorcentaje As cat_tipoCatalogo_listaPrecio
        Dim mrow_fila As GridViewRow
        Dim mstr_porcentaje As String

        ' First-time mode inserts one row per catalogue type. In this branch lbl_id holds the
        ' catalogue-type id, because the grid was bound from cat_tipoCatalogo.
        If m_bol_primeraVez Then
            mdat_descuentoPorcentaje = New cat_tipoCatalogo_listaPrecio(f_int_usuarioActual)

            For Each mrow_fila In grd_tipocatalogo.Rows
                mstr_porcentaje = CType(mrow_fila.FindControl("txt_porcentaje"), TextBox).Text

                ' A blank box saves the type as inactive with 0 percent. Otherwise CDbl parses the
                ' text in the current culture, so "12,5" under a comma-decimal culture becomes
                ' 12.5.
                If mstr_porcentaje <> "" Then
                    mdat_descuentoPorcentaje.a_bol_active = True
                    mdat_descuentoPorcentaje.a_dbl_porcentaje = CDbl(mstr_porcentaje)
                Else
                    mdat_descuentoPorcentaje.a_bol_active = False
                    mdat_descuentoPorcentaje.a_dbl_porcentaje = 0
                End If

                mdat_descuentoPorcentaje.a_int_id_listaPrecio = a_int_idRegistro
                mdat_descuentoPorcentaje.a_int_id_tipoCatalogo = CInt(CType(mrow_fila.FindControl("lbl_id"), Label).Text)
                mdat_descuentoPorcentaje.f_strInsertar(f_str_licencia(True), f_str_empresaActual("cat_tipocatalogo"), Nothing)
            Next

            ' Rebinding reloads the grid from the stored rows, which sets the flag to False. The
            ' next save then takes the update branch.
            s_enlazarGrilla()
        Else
            Dim mdat_descuento As cat_tipoCatalogo_listaPrecio
            Dim mstr_porcentajeUpdate As String

            ' Update mode reads lbl_id as the id of an existing price-list row and loads that
            ' record before changing it.
            For Each mrow_fila In grd_tipocatalogo.Rows
                mstr_porcentajeUpdate = CType(mrow_fila.FindControl("txt_porcentaje"), TextBox).Text

                mdat_descuento = New cat_tipoCatalogo_listaPrecio(CInt(CType(mrow_fila.FindControl("lbl_id"), Label).Text), f_int_usuarioActual)

                ' Clearing the box deactivates the row and zeroes it. The update is written first
                ' and then the active state. A filled box takes these steps in the opposite order.
                If mstr_porcentajeUpdate = "" Then
                    mdat_descuento.a_bol_active = False
                    mdat_descuento.a_dbl_porcentaje = 0
                    mdat_descuento.f_strActualizar(Nothing)
                    mdat_descuento.f_strActivar(Nothing)
                Else
                    mdat_descuento.a_bol_active = True
                    mdat_descuento.f_strActivar(Nothing)
                    mdat_descuento.a_dbl_porcentaje = CDbl(mstr_porcentajeUpdate)
                    mdat_descuento.f_strActualizar(Nothing)
                End If
            Next
        End If
    End Sub
#End Region

    Protected Sub grd_tipocatalogo_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_tipocatalogo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then
            Dim mtxt_descuento As TextBox = CType(e.Row.FindControl("txt_porcentaje"), TextBox)
            ' Each percentage box gets a client keypress filter that receives the current
            ' culture's decimal separator. This keeps typed input in the same format CDbl uses on
            ' the server when parsing it.
            mtxt_descuento.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        End If
    End Sub
End Class
