' Shows the stock held in each warehouse for one catalogue item. When the host calls s_enlazar
' with a record id, the control queries the item's warehouse rows and binds them to a grid with
' two columns, warehouse name and quantity.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_web
Imports System.Data
Partial Class controles_cat_cat_detalleExistencias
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

#Region "ENLAZAR"

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        s_enlazarGrilla()
    End Sub

    ''' <summary>
    ''' Filters by a_int_idRegistro rather than p_id, so it uses whatever id the base class holds
    ''' after MyBase.s_enlazar. The warehouse name comes through under the alias bodega, and the
    ''' grid columns must bind to that alias.
    ''' </summary>
    Private Sub s_enlazarGrilla()
        Dim mdt_grilla As DataTable
        mdt_grilla = cat_catalogo_bodega.f_dttcat_catalogo_bodegas("id_catalogo=" & a_int_idRegistro, "", "gen_bodega_bodega as bodega,existencia", web.f_str_empresaActual("cat_catalogo"))

        grd_existencias.DataSource = mdt_grilla
        grd_existencias.DataBind()
    End Sub

#End Region
End Class
