Imports System.Data


Partial Class controles_cat_inc_resumenOtro
    Inherits Componente

#Region "Métodos"
    '******************************************************************************
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        'METODO QUE PERMITE ENLAZAR EL COMPONENTE CON LA BASE DE DATOS PARA CAMBIAR EL DATASOURCE
        'LAS INSTRUCCIONES QUE DEBEN EJECUTARSE AL ENLAZAR EL COMPONENTE
        'SON:
        'Asigna el valor del parámetro p_id a la variable a_int_idRegistro
        'Crea la tabla con un DataTable
        'Enlaza el DataTable creado con el componente
        '*************************************************************************************
        Dim v_obj_equipo As capadatos.samm_datos.equ_equipo
        Dim v_dtt_resumen As New DataTable

        ' The base binding runs before p_id is stored and the summary is loaded.
        MyBase.s_enlazar(p_id)

        a_int_idRegistro = p_id

        v_obj_equipo = New capadatos.samm_datos.equ_equipo(a_int_idRegistro, samm_web.web.f_int_usuarioActual())
        v_dtt_resumen = capadatos.samm_datos.cat_catalogo_otro.f_dtt_resumenOtros(a_int_idRegistro, "")

        grd.DataSource = v_dtt_resumen
        ' Without DataBind the new DataSource is never rendered; each call rebuilds the grid rows
        ' for p_id.
        grd.DataBind()
    End Sub

#End Region


End Class
