' Shows in a grid the catalog summary for the family id passed to s_enlazar, with column headers
' named through f_colV_nombreColumnas for gen_familia.
Imports capadatos.samm_datos
Imports samm_web.web
Imports samm_logica
Imports System.Data
Partial Class controles_gen_inc_resumenCatalogo
    Inherits Componente
    ''' <summary>
    ''' Evento de enlace para el control
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_int_idRegistroSeleccionado As Integer)
        MyBase.s_enlazar(p_int_idRegistroSeleccionado)
        Dim dtt_resumenCatalogo As DataTable
        ' The company id is passed only when gen_familia is configured as multi-company.
        dtt_resumenCatalogo = cat_catalogo.f_dtt_resumenCatalogoXFamilia(p_int_idRegistroSeleccionado, CStr(IIf(Aplicacion.f_bol_tablaMultiempresa("gen_familia"), f_str_empresaActual, "")))
        f_colV_nombreColumnas(dtt_resumenCatalogo.Columns, "gen_familia")
        GridView1.DataSource = dtt_resumenCatalogo
        GridView1.DataBind()
    End Sub
End Class
