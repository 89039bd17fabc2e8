' Shows the parameters of a license's catalog in an editable grid, merged with the values already
' stored for that license, and saves the edits. s_enlazar loads the catalog's active parameters,
' copies each stored value and serial flag onto them, and binds the grid. The accept handler reads
' each grid row back and inserts or updates the matching license parameter record, using
' a_int_idRegistro as the license id. Every query is scoped to the current company through
' f_str_empresaActual.
Imports Microsoft.VisualBasic
Imports samm_web
Imports capadatos
Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.Common

Partial Class controles_lic_inc_parametros
    Inherits Componente
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        Dim llic As New lic_licencia(p_id, -1)
        Dim tablaParametros As DataTable
        ' Only parameters marked active in this license's catalog are listed, so the grid rows
        ' follow the catalog, not the stored values.
        Dim dtt As DataTable = lic_parametro.f_dttlic_parametros("id in (select id_parametro from lic_catalogo_parametro where active=1 and id_catalogo=" & _
                                                                 llic.a_int_id_catalogo & ")", "", "id,parametro", f_str_empresaActual("lic_parametro"))
        tablaParametros = lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & _
                                                                              p_id & _
                                                                              " and active=1", "", "id_parametro, valor,esParteSerial", f_str_empresaActual("lic_licencia_parametro"))
        ' Extra columns hold the stored data merged in below; esparte is typed Boolean so the
        ' checkbox column binds to a real flag.
        dtt.Columns.Add("valor")
        dtt.Columns.Add("txt_chk")

        dtt.Columns.Add("esparte", GetType(Boolean))
        grvValores.Columns(2).HeaderText = f_str_textoDesdeArchivoRecurso("res_etiquetas_lic", "esParteSerial")


        ' A nonzero row count converts to True, so this branch runs only when the license has
        ' stored parameters.
        If tablaParametros.Rows.Count Then
            Dim dtv As New DataView(tablaParametros)
            For Each drwFila As DataRow In dtt.Rows
                ' Each catalog row is matched by parameter id; only the first stored match is
                ' copied.
                dtv.RowFilter = "id_parametro=" & drwFila("id")
                drwFila("esparte") = False
                drwFila("txt_chk") = ""
                If dtv.Count > 0 Then
                    drwFila("esparte") = dtv(0)("esParteSerial")

                    drwFila("valor") = dtv(0)("valor")
                End If
            Next
        Else
            ' With no stored values, the flag is still set to False, while valor stays empty.
            For Each drwFila As DataRow In dtt.Rows
                drwFila("esparte") = False
            Next

        End If

        grvValores.DataSource = dtt
        grvValores.DataBind()


    End Sub

    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        Dim dttPadres As DataTable
        Dim llicParametro As lic_licencia_parametro
        Dim grvFila As GridViewRow
        Dim lblId As Label
        Dim chkEsparte As CheckBox
        Dim txtValor As TextBox
        Dim intLongitudParametro As Integer
        Dim dtt As DataTable
        dttPadres = lic_parametro.f_dttlic_parametros("", "", "id,parametro,parametro_codigo", f_str_empresaActual("lic_parametro"))

        For Each grvFila In grvValores.Rows
            llicParametro = New lic_licencia_parametro(a_int_idRegistro, f_int_usuarioActual())

            lblId = CType(grvFila.FindControl("lbl_id"), Label)
            llicParametro.a_int_id_parametro = CInt(lblId.Text)

            txtValor = CType(grvFila.FindControl("txtValor"), TextBox)
            intLongitudParametro = txtValor.Text.Length
            ' A numeric parameter_codigo becomes the padded length: with code 3, an entry of "7"
            ' is saved as "007". Otherwise the length equals the text, so nothing is padded.
            ' PadLeft never shortens longer text.
            Dim dttPadre As New DataView(dttPadres, "id=" & CInt(lblId.Text), "", DataViewRowState.CurrentRows)
            If IsNumeric(dttPadre(0)("parametro_codigo")) Then
                Dim dtvPadre As New DataView(dttPadres, "id=" & CInt(lblId.Text), "", DataViewRowState.CurrentRows)

                intLongitudParametro = dtvPadre(0)("parametro_codigo")
            End If

            ' Blank input is kept blank instead of becoming a string of zeros.
            If txtValor.Text <> "" Then
                llicParametro.a_str_valor = txtValor.Text.PadLeft(intLongitudParametro, "0"c)
            Else
                llicParametro.a_str_valor = txtValor.Text
            End If

            chkEsparte = CType(grvFila.FindControl("chk_esParteSerial"), CheckBox)
            llicParametro.a_bol_esParteSerial = chkEsparte.Checked
            llicParametro.a_int_id_licencia = a_int_idRegistro


            ' An existing active record for this license and parameter decides between insert and
            ' update.
            dtt = lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & a_int_idRegistro & _
                                                         " and active=1 and id_parametro=" & lblId.Text, "", "id", f_str_empresaActual("lic_licencia_parametro"))
            If dtt.Rows.Count = 0 Then
                llicParametro.f_strInsertar(f_str_licencia(True), f_str_empresaActual("lic_licencia_parametro"), Nothing)
            Else
                ' The update copies only the serial flag and value onto the stored record, leaving
                ' its other fields as loaded.
                Dim llicParametroActual As New lic_licencia_parametro(CInt(dtt.Rows(0)("id")), f_int_usuarioActual())
                llicParametroActual.a_bol_esParteSerial = llicParametro.a_bol_esParteSerial
                llicParametroActual.a_str_valor = llicParametro.a_str_valor
                llicParametroActual.f_strActualizar(Nothing)
            End If
        Next
    End Sub



End Class
