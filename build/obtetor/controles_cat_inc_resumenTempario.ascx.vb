Imports System.Data
Imports samm_web.web
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_web


Partial Class controles_cat_inc_resumenTempario
    Inherits Componente
#Region "PROPIEDADES"

    ''' <summary>
    ''' Casts Context.Profile to the default profile type, so an InvalidCastException is thrown if
    ''' the site uses a different profile class.
    ''' </summary>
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
    ''' <summary>
    ''' Binds the labor-time summary for the given record. The id is also stored in a_int_idRegistro
    ''' after the base call.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        Dim mdat_equ_equipo As equ_equipo
        Dim mdtt_resumenTempario As New DataTable

        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id

        mdat_equ_equipo = New equ_equipo(a_int_idRegistro, f_int_usuarioActual)

        ' The summary is fetched by the stored record id, so the grid shows labor-time data only
        ' for the record passed to s_enlazar.
        mdtt_resumenTempario = cat_catalogo_tempario.f_dtt_resumenTempario(a_int_idRegistro, "")

        ' Each call rebinds the grid, replacing any rows left from a previously bound record.
        grd.DataSource = mdtt_resumenTempario
        grd.DataBind()

    End Sub
#End Region
End Class
