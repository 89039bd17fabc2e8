' A popup control that lists the variable attributes of one catalogue item and saves each one's
' minimum, maximum and work-order-closing flag. The host passes the item id through
' s_establecerParametro, which binds the grid, and RowDataBound limits the value boxes to numeric
' keystrokes. Accept saves every row and raises the accept event only when no row reported a
' message.
Option Strict On
Imports System.Web.UI.WebControls
Imports logica = samm_logica.Aplicacion
Imports web = samm_web.web
Imports control = obtetor
Imports datos = capadatos.samm_datos
Imports System.Web.UI

Partial Class controles_cat_pop_configuracionAtributos
    Inherits Componente

    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        If f_bol_guardar() Then
            MyBase.OnAceptar(Me, New CommandEventArgs("pop_configuracionAtributos", True))
        End If
    End Sub

    Public Overrides Sub s_establecerParametro(p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' The parameter must be the numeric item id, because CInt throws on any other text.
        a_int_idRegistro = CInt(p_str)
        s_enlazarConfiguracionAtributos()
    End Sub

    Private Sub s_enlazarConfiguracionAtributos()
        gri_atributos.Visible = True
        ' Keeps active rows of this item whose attribute is of the variable type and is flagged
        ' variable. The company filter is passed only when the table is multi-company and is empty
        ' otherwise.
        Dim l_dtt_atributos As DataTable = datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("active=1 and [id_catalogo.equipo]=" & a_int_idRegistro & " and cat_atributo_id_tipoatributo=" & CInt(enu_catAtributoTipo.atributoVariable) & " and cat_atributo_esvariable='true'", "", "", CStr(IIf(logica.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual, "")))
        gri_atributos.DataSource = l_dtt_atributos
        gri_atributos.DataBind()
    End Sub

    ''' <summary>
    ''' Returns False when any row produced a message, whether from f_strActualizar or from a value
    ''' that could not be parsed. The label then shows one generic error rather than the collected
    ''' texts.
    ''' </summary>
    Private Function f_bol_guardar() As Boolean
        Dim ls_str_mensajes As String = ""
        Dim l_int_idAtributo As Integer
        For Each row As GridViewRow In gri_atributos.Rows
            l_int_idAtributo = CInt(CType(row.FindControl("lblId"), Label).Text)
            If l_int_idAtributo > 0 Then
                Dim l_obj_atributo As New datos.cat_catalogo_equipo_atributo(l_int_idAtributo, web.f_int_usuarioActual)
                l_obj_atributo.a_bol_bloquearCierreOT = CType(row.FindControl("chb_cierreot"), CheckBox).Checked
                Try
                    ' An empty or non-numeric box throws InvalidCastException, so that row's
                    ' update is skipped entirely, including the checkbox value already set.
                    l_obj_atributo.a_dbl_ValorMaximo = CDbl(CType(row.FindControl("txt_valorMaximo"), TextBox).Text)
                    l_obj_atributo.a_dbl_valorMinimo = CDbl(CType(row.FindControl("txt_valorMinimo"), TextBox).Text)
                    ls_str_mensajes &= l_obj_atributo.f_strActualizar
                Catch ex As InvalidCastException
                    ls_str_mensajes &= Resources.res_mensajes.errorGuardar
                End Try
            End If
        Next

        If ls_str_mensajes <> "" Then
            lbl_mensaje.Text = Resources.res_mensajes.errorGuardar
            f_bol_guardar = False
        Else
            lbl_mensaje.Text = ""
            f_bol_guardar = True
        End If

    End Function

    ' Enviar al Usuario la validacion de Decimales
    Protected Sub gri_atributos_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles gri_atributos.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then

            ' Colocar Validaciones de decimales
            Dim l_tex_valor As TextBox
            l_tex_valor = CType(e.Row.FindControl("txt_valorminimo"), TextBox)
            ' The separator comes from the current culture, which is the same one CDbl uses when
            ' saving, so a comma typed under a comma culture is accepted here and parsed back
            ' correctly.
            l_tex_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"

            l_tex_valor = CType(e.Row.FindControl("txt_valormaximo"), TextBox)
            l_tex_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator & "');"

        End If

    End Sub
End Class
