' Hosts a file-list child control for a catalogue record. On s_enlazar it passes the record id and
' a fixed table name to arc_modelos and rebinds it.
Imports capadatos.samm_datos
Imports System.Web
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_web

Partial Class controles_cat_inc_archivos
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
        MyBase.s_enlazar(p_id)
        a_int_idRegistro = p_id

        ' The id and table name are set before DataBind so the child binds against this record.
        ' Without them it would keep its earlier values.
        arc_modelos.a_int_id = p_id
        arc_modelos.a_str_tabla = "cat_catalogo_equipo"
        arc_modelos.DataBind()

    End Sub
#End Region
End Class
