' Shows the catalog parameter rows linked to the current record in a grid, and adds the catalog
' elements chosen in a picker to them. s_enlazar hides the grid for a non-positive id; otherwise
' it binds the grid. The picker's selection handler saves the chosen elements and then calls
' s_enlazar again, so the grid is re-read with the new rows.
Imports samm_web, capadatos.samm_datos
Imports System.Web, System.Web.UI, System.Web.UI.WebControls
Imports samcore
Imports samm_controles
Imports samm_logica


Public Class controles_lic_inc_planMantenimiento

    Inherits Componente


#Region "aaa_componente_pub"

    Public Overrides Sub s_enlazar(ByVal p_idelementosCatalogo As Integer)
        MyBase.s_enlazar(p_idelementosCatalogo)

        ' Zero or a negative id hides the grid without querying, so the grid is only bound when a
        ' record is present.
        If p_idelementosCatalogo > 0 Then
            gri_catalogos.Visible = True
            s_enlazarGrilla()
        Else
            gri_catalogos.Visible = False
        End If
    End Sub

#End Region

#Region "aaa_prop"
#End Region

#Region "aaa_controles_al_pagina"
#End Region

#Region "aaa_propios"
    Private Sub s_enlazarGrilla()
        With gri_catalogos
            ' The filter uses a_int_idRegistro rather than the argument passed to s_enlazar.
            .s_enlazar(lic_catalogo_parametro.f_dttlic_catalogo_parametros("id_parametro=" & a_int_idRegistro, "", "*", web.f_str_empresaActual("lic_catalogo_parametro")), False)
        End With
    End Sub
#End Region

    Protected Sub bus_bumElmCata_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_bumElmCata.seleccionar
        ' An empty selection is ignored, so nothing is saved and the grid is not rebound.
        If bus_bumElmCata.ValorSeleccionado <> "" Then
            Dim catCatalogo As New lic_catalogo_parametro(0, web.f_int_usuarioActual)
            ' The selected value is turned into an integer list and attached to the current
            ' record. The company lookup key here is "cat_catalogo.tempario", not the one the grid
            ' query uses.
            catCatalogo.f_str_actualizarXparametro(samm_logica.Miscelanea.f_intV_crearLista(bus_bumElmCata.ValorSeleccionado), a_int_idRegistro, web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_licencia(True))
            s_enlazar(a_int_idRegistro)
        End If
    End Sub
End Class
