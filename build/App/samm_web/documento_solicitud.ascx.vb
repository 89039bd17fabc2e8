' Shows a local RDLC report in a ReportViewer. Init sets the report's trust settings, defaults the
' date and writes a parameter summary to Session. The print button rewrites that summary with the
' posted date and points the viewer at report1.rdlc with p_id_perfil set to 1.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_web
Imports Microsoft.Reporting.WebForms
Imports System.Collections.Generic

Namespace samm_web
Partial Class controles_formsImp_doc_documento_solicitud
    Inherits formularioASCX

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        ' Runs the local report in the application's AppDomain with the assembly's evidence and
        ' trusts System.Web, so report code can call into that assembly.
        rpvReporte.LocalReport.ExecuteReportInCurrentAppDomain(System.Reflection.Assembly.GetExecutingAssembly().Evidence)
        rpvReporte.LocalReport.AddTrustedCodeModuleInCurrentAppDomain( _
  "System.Web, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")


        If Page.IsPostBack = False Then
            ' Only on first load, an unset date (Date.MinValue) defaults to 31/12/2060.
            If (fecDesde.FechaSeleccionada = Date.MinValue) Then
                fecDesde.FechaSeleccionada = New Date(2060, 12, 31)
            End If
        End If

        s_establecerParametros()
    End Sub

    Public Sub nada()
        Dim lst_parametros As New List(Of ReportParameter)
        lst_parametros.Add(New ReportParameter("p_id_perfil", "1"))
        ' The report file is resolved from a virtual path relative to the current request through
        ' Server.MapPath.
        rpvReporte.LocalReport.ReportPath = IO.Path.Combine(Server.MapPath("../../controles/formsImp"), "report1.rdlc")
        rpvReporte.LocalReport.SetParameters(lst_parametros)
    End Sub

    Public Sub s_establecerParametros()
        ' Writes a tab-separated summary, e.g. "Fecha: 31/12/2060", a tab, then "Otro
        ' parametro:5", with the date formatted day/month/year.
        Session("rep_solEstado") = "Fecha: " & fecDesde.FechaSeleccionada.ToString("dd/MM/yyyy") & vbTab & "Otro parametro:5"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    ' Imprimir: la fecha elegida (en Init aún no llega) pasa a los parámetros y el visor toma su informe.
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        s_establecerParametros()
        nada()
    End Sub

End Class
End Namespace
