' Lists the top-level menu functionalities as numbered checkboxes, and on accept shows a number
' that encodes which boxes are ticked. The checkbox at position i adds 2 to the power i to the
' sum.
Imports samm_web

Public Class controles_gui_pop_cargarAyuda
    Inherits obtetor.Componente


#Region "aaa_componente_pub"
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        Dim dtt As DataTable
        ' Only rows with id_funcionalidad=0 and esmenu=1 are listed, ordered by the query's
        ' default order.
        dtt = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and esmenu=1", "", "funcionalidad", web.f_str_empresaActual("gui_funcionalidad"))

        Dim int As Integer
        Dim dtrw As DataRow

        ' Display numbering starts at 1 while bit positions start at 0, so item "1." maps to bit
        ' value 1 and item "2." to 2.
        int = 1
        For Each dtrw In dtt.Rows
            ' Only the in-memory table is changed, for display.
            dtrw("funcionalidad") = int & ". " & dtrw("funcionalidad")
            int = int + 1
        Next

        chek_modulos.DataSource = dtt
        chek_modulos.DataTextField = "funcionalidad"
        chek_modulos.DataBind()

        Label1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_lic", "tituloModulos")

    End Sub

#End Region

#Region "aaa_controles"

    Protected Sub ibtAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtAceptar.Click

        Dim int_cont As Integer
        Dim vec As String() = New String(10) {}
        Dim suma As Integer = 0
        Dim n As Integer


        For int_cont = 0 To chek_modulos.Items.Count - 1
            If chek_modulos.Items.Item(int_cont).Selected Then
                vec(int_cont) = "1"
                ' With the first and third boxes ticked, the sum is 1 + 4 = 5.
                n = CInt(2 ^ int_cont)
                suma = suma + n
            Else
                vec(int_cont) = "0"
            End If
        Next

        lbl_valor.Text = suma

    End Sub

#End Region

End Class
