Option Strict On
Option Explicit On

Imports samm_controles
Imports capadatos.samm_datos

Partial Public Class controles_alq_pop_equipo

    '''<summary>
    '''Control bus_equipo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_equipo As samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''Control fechadespacho.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fechadespacho As samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control fechadesvolucion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fechadesvolucion As samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control drp_sucursal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents drp_sucursal As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Control AgregarEquipo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents AgregarEquipo As Global.System.Web.UI.WebControls.Button
End Class
