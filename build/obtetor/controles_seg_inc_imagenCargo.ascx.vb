' Lets the user pick one JPG image for a record and keeps the choice on disk as a copy named
' "<id>_<image file name>" in the plantillas/cargos folder. s_enlazar lists the images folder into
' a one-column DataTable and binds it to a four-column DataList. s_enlazarImagenes then fills each
' item's image and radio button from that table by item index and checks the image already stored
' for the record. On accept, the stored copy is deleted and the checked image is copied in its
' place, using the id held in a_int_idRegistro.
Imports System.IO
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Partial Class controles_seg_inc_imagenCargo
    Inherits componente

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' The onclick handlers built in s_enlazarImagenes call actualizarRadio, so this script
        ' include must be registered before the page renders.
        ScriptManager.RegisterClientScriptInclude(Me, Me.GetType, "cargo", "../../js/Seguridad/cargo.js")
    End Sub
    Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
        s_guardarImagen()
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_int_idCargo As Integer)
        MyBase.s_enlazar(p_int_idCargo)
        a_int_idRegistro = p_int_idCargo
        Dim l_str_imagenes As String() = Directory.GetFiles(Server.MapPath("../../images/personajes"))
        Dim l_dtt_tabla As New Data.DataTable
        Dim l_dtc_columna As New Data.DataColumn("imagen")
        l_dtt_tabla.Columns.Add(l_dtc_columna)
        For Each imagen As String In l_str_imagenes
            Dim l_dtr_fila As Data.DataRow = l_dtt_tabla.NewRow
            Dim l_imagenTmp As String() = imagen.Split(ChrW(46))
            ' GetFiles returns full paths, so the extension is the text after the last dot,
            ' compared case-sensitively: "...\a.jpg" is kept as "a.jpg", while "a.JPG" or "a.jpeg"
            ' is skipped.
            If l_imagenTmp(imagen.Split(ChrW(46)).Length() - 1) = "jpg" Then
                imagen = Path.GetFileName(imagen)
                l_dtr_fila("imagen") = imagen
                l_dtt_tabla.Rows.Add(l_dtr_fila)
            End If
        Next
        ' DataBind must run before s_enlazarImagenes because the DataList items exist only
        ' afterwards; each item's ItemIndex matches its row index, since every row is bound in
        ' order.
        dtl_imagenes.DataSource = l_dtt_tabla
        dtl_imagenes.RepeatColumns = 4
        dtl_imagenes.DataBind()
        s_enlazarImagenes(l_dtt_tabla)
    End Sub

    Private Sub s_enlazarImagenes(ByVal p_dtt As Data.DataTable)
        Dim l_str_imagenActual As String = f_str_imagenConCargo
        For Each l_dtl_item As Web.UI.WebControls.DataListItem In dtl_imagenes.Items
            Dim l_rdb_botonRadio As System.Web.UI.WebControls.RadioButton = l_dtl_item.FindControl("rdb_cargo")
            Dim l_img As System.Web.UI.WebControls.Image = l_dtl_item.FindControl("img_cargo")
            l_img.ImageUrl = "../../images/personajes/" & p_dtt.Rows(l_dtl_item.ItemIndex).Item("imagen")
            l_img.CssClass = "imb"
            ' Passes the radio's client id and the total image count to the script, for example
            ' ('ctl00_rdb_cargo', 12).
            l_img.Attributes("onclick") = "javascript:actualizarRadio('" & CType(l_dtl_item.FindControl("rdb_cargo"), RadioButton).ClientID & "'," & p_dtt.Rows.Count & ");"

            l_rdb_botonRadio.Text = p_dtt.Rows(l_dtl_item.ItemIndex).Item("imagen")
            l_rdb_botonRadio.CssClass = "rbl"
            l_rdb_botonRadio.Attributes("onclick") = "javascript:actualizarRadio('" & CType(l_dtl_item.FindControl("rdb_cargo"), RadioButton).ClientID & "'," & p_dtt.Rows.Count & ");"
            ' An empty stored name matches no row, so nothing is checked when the record has no
            ' image.
            If l_str_imagenActual = p_dtt.Rows(l_dtl_item.ItemIndex).Item("imagen") Then
                CType(l_dtl_item.FindControl("rdb_cargo"), RadioButton).Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the stored image name without its id prefix, taking the first matching JPG in
    ''' directory order, or "" if none matches. For record 1, "1_1329195516816.jpg" yields
    ''' "1329195516816.jpg": the text before the first underscore is compared with the id, and
    ''' everything after it is returned.
    ''' </summary>
    Private Function f_str_imagenConCargo() As String
        For Each file As String In Directory.GetFiles(Server.MapPath("../../plantillas/cargos"))
            '1_1329195516816.jpg
            If file.Split(ChrW(46))(file.Split(ChrW(46)).Length() - 1) = "jpg" Then
                file = Path.GetFileName(file)
                If file.Split(ChrW(95))(0) = a_int_idRegistro Then
                    Return file.Substring(file.IndexOf("_") + 1)
                End If
            End If
        Next
        Return ""
    End Function
    Private Sub s_guardarImagen()

        ' Saving happens only for positive ids.
        If Me.a_int_idRegistro > 0 Then
            ' When no image is stored the path ends in "<id>_"; File.Delete raises no error when
            ' the file does not exist.
            Dim imagenActual As String = f_str_imagenConCargo()
            ' Eliminando el que tiene actualmente.
            File.Delete(Server.MapPath("../../plantillas/cargos/" & Me.a_int_idRegistro & "_" & imagenActual))
            ' Asociando el nuevo
            For Each l_dtl_item As Web.UI.WebControls.DataListItem In dtl_imagenes.Items
                Dim l_rdb_botonRadio As System.Web.UI.WebControls.RadioButton = l_dtl_item.FindControl("rdb_cargo")
                If l_rdb_botonRadio.Checked Then
                    ' Overwrites any existing target, then stops at the first checked radio. If
                    ' none is checked, the old copy stays deleted and nothing replaces it.
                    File.Copy(Server.MapPath("../../images/personajes/" & CType(l_dtl_item.FindControl("rdb_cargo"), RadioButton).Text), Server.MapPath("../../plantillas/cargos/" & Me.a_int_idRegistro & "_" & CType(l_dtl_item.FindControl("rdb_cargo"), RadioButton).Text), True)
                    Exit Sub
                End If
            Next

        End If
    End Sub

End Class
