''' <summary>
''' On first load, builds an AppSamm context from the token query value, optionally signs in its
''' technician with the posted password, then sets the work order from the idot query value and
''' either redirects to a PDF export of the equipment or writes the ids.
''' </summary>
Public Class servicios_equ_informehv
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            Dim app As samm_web.AppSamm
            app = New samm_web.AppSamm(Request.QueryString("token"))

            If app.a_idTecnico > 0 Then
                Dim dtt As DataTable
                dtt = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id='" & app.a_idTecnico & "'", "", "usuario,clave", "")
                ' Sign-in is tried only when exactly one user row matches; none or several skips
                ' it.
                If dtt.Rows.Count = 1 Then
                    Dim Usuario As samcore.IUsuario = samcore.FabricaUsuario.f_obtenerUsuario()

                    Dim Estado As samcore.est_VariablesAutenticacion = Usuario.f_est_validarUsuario(CStr(dtt.Rows(0).Item("usuario")), Request.Form("pwd"), "01", Session.SessionID)

                    If Estado.bln_autenticado Then
                        samm_web.web.s_crearTicket(Estado, "01")
                    End If
                End If
            End If

            Dim det_idDetPlantillaHV As Integer = 44

            app.a_idOT = CInt(Request.QueryString("idot"))
            Dim idEquipo As Integer = app.a_idEquipo

            If idEquipo > 0 Then
                ' Redirect ends the response here, so the write below runs only when the equipment
                ' id is zero or less.
                Response.Redirect("~/forms/rep/exportarReporte.aspx?r=" & det_idDetPlantillaHV & "&acep=1&t=equ_equipo&id=" & idEquipo & "&exportPDF=1")
            End If

            Response.Write(idEquipo & "," & app.a_idOT & "," & app.a_idTecnico)

        End If
    End Sub

End Class
