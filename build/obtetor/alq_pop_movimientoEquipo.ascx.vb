Imports capadatos.samm_datos
Imports System.Web.UI.WebControls
Partial Class controles_alq_pop_movimientoEquipo
    Inherits Componente
#Region "ATRIBUTOS"
    ''' <summary>
    ''' Trace rows for the selected equipment in this rental, kept in ViewState; the row-styling
    ''' loop reads this table by grid row index.
    ''' </summary>
    Private Property a_dtt_Movimientosrepuestos() As DataTable
        Get
            Return ViewState("a_dtt_Movimientosrepuestos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_Movimientosrepuestos") = value
        End Set
    End Property
    Private Property a_int_equipo() As Integer
        Get
            Return ViewState("a_int_equipo")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_equipo") = value
        End Set
    End Property
    Private Property a_int_alquiler() As Integer
        Get
            Return ViewState("a_int_alquiler")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_alquiler") = value
        End Set
    End Property

#End Region

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_obj_pop.a_str_parametro = p_str
        ' The parameter has the form "equipment|rental", so "7|15" gives equipment 7 and rental
        ' 15; without a second field, the index lookup throws.
        a_int_equipo = p_str.Split("|")(0)
        a_int_alquiler = p_str.Split("|")(1)
        s_consultarmovimientos()
    End Sub

#Region "CARGAR DATOS"
    Protected Sub s_consultarmovimientos()
        ' Selects active trace entries that are linked to a document, for this equipment and
        ' rental, oldest fecha_ff first; the projection builds a "prefix-number" document label,
        ' the status code and name, the date, branch, address and horometro.
        a_dtt_Movimientosrepuestos = capadatos.samm_datos.equ_trazabilidad.f_dttequ_trazabilidades("active =1 and id_documento>0 and id_equipo in(" & a_int_equipo & ") and [id_documento.alquiler] in (" & a_int_alquiler & ")", "fecha_ff asc", "distinct id ,(doc_documento_prefijo +'-'+ cast(doc_documento_documento_numero as varchar(100))) as documento, (select estadotipodocumento_codigo from doc_estadotipodocumento where active=1 and id = doc_documento_id_estadotipodocumento)as estadodoc, (select estadotipodocumento from doc_estadotipodocumento where active=1 and id = doc_documento_id_estadotipodocumento)as estado ,fecha_ff as fecha,ter_sucursal_sucursal as sucursal,ter_sucursal_direccion as direccion,horometro", "")
        For Each col As DataControlField In Me.grv_movimientos.Columns
            ' A header written as "resource,key" is replaced by the localized text, so
            ' "res_x,fecha" looks up key fecha in res_x; once replaced, it is skipped on later
            ' calls unless the text itself contains a comma.
            If col.HeaderText.Contains(",") Then
                col.HeaderText = samcore.Aplicacion.f_str_textoRecurso(col.HeaderText.Split(",")(0), col.HeaderText.Split(",")(1))
            End If
        Next
        grv_movimientos.DataSource = Me.a_dtt_Movimientosrepuestos
        grv_movimientos.DataBind()
        ' Assumes grid row i is table row i; rows whose document status code is "CAN" get the
        ' cancelled style.
        For Each grv_row As GridViewRow In grv_movimientos.Rows
            If Me.a_dtt_Movimientosrepuestos.Rows(grv_row.RowIndex).Item("estadodoc") = "CAN" Then
                grv_row.CssClass = "gri_itemcancel"
            End If
        Next

    End Sub
#End Region
End Class
