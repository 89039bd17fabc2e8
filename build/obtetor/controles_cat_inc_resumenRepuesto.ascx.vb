' Builds a spare-parts summary grid for the given record id and adds an explanatory tooltip to one
' row. Each call to s_enlazar reloads the summary table, binds it, then scans the rendered rows to
' attach the tooltip.
Imports System.Data
Imports samm_web.web
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_web


Partial Class controles_cat_inc_resumenRepuesto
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
#Region "M E T O D O S"
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim mdat_equ_equipo As equ_equipo
        Dim mdtt_resumenRepuesto As New DataTable
        Dim mlbl_supercedidos As New Label

        MyBase.s_enlazar(p_id)
        ' Stores p_id explicitly so the following data calls use the id just passed in.
        a_int_idRegistro = p_id

        mdat_equ_equipo = New equ_equipo(a_int_idRegistro, f_int_usuarioActual)

        mdtt_resumenRepuesto = cat_catalogo_repuesto.f_dtt_resumenRepuesto(a_int_idRegistro, "")

        grd.DataSource = mdtt_resumenRepuesto
        grd.DataBind()

        ' The scan runs after DataBind because the rows and their labels only exist once the grid
        ' is bound. A row is matched by the exact label text "Supercedidos". The tooltip on its
        ' second cell explains the three figures shown there.
        For Each mdr_fila As GridViewRow In grd.Rows
            mlbl_supercedidos = CType(mdr_fila.Cells(0).FindControl("lbl_descripcion"), Label)

            If mlbl_supercedidos.Text = "Supercedidos" Then
                mdr_fila.Cells(1).ToolTip = "(Número de supercedidos del repuesto /  Número de reemplazos / Cantidad de repuestos que supercede)"
            End If
        Next

    End Sub
#End Region
End Class
