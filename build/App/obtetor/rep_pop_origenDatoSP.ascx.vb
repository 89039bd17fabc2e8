Imports System.Configuration
Imports System.Data.sqlclient
Imports System.Data
Imports System.Web
Imports System.Web.UI.WebControls
Imports samm_web

Namespace obtetor
Partial Class controles_rep_pop_origenDatoSP
    Inherits obtetor.Componente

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

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; Page_Load treats an empty value as a sign that
    ''' the control still has to be initialised from the popup's parameter.
    ''' </summary>
    Public Property a_str_parametro() As String
        Get
            Return CStr(ViewState("a_str_parametro"))
        End Get
        Set(ByVal value As String)
            ViewState("a_str_parametro") = value
        End Set
    End Property

    ''' <summary>
    ''' The order matters: the popup's parameter is set first because s_inicializarControles reads
    ''' it through s_enlazarCampos, and CInt throws before anything is stored in ViewState if p_str
    ''' is not numeric.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        a_obj_pop.a_str_parametro = p_str
        s_inicializarControles()
        a_int_idRegistro = CInt(p_str)
        a_str_parametro = p_str
    End Sub

    ''' <summary>
    ''' Looks up the stored procedure's definition by name in sys.sql_modules and writes a status
    ''' message to lbl_mensaje. It returns the body when exactly one row is found, the "noSP"
    ''' resource text otherwise, and "" on any exception. The result always passes through
    ''' s_reemplazar.
    ''' </summary>
    Private Function f_cuerpoSP(ByVal p_str_SP As String) As String
        Dim cns As String
        Dim qry As String
        Dim da As SqlDataAdapter
        Dim dtt As DataTable
        Dim cuerpoSP As String
        cns = ConfigurationManager.ConnectionStrings(New capadatos.samm_datos.conexion().f_str_cadenaConexion).ConnectionString
        qry = "select sm.definition FROM sys.sql_modules AS sm JOIN sys.objects" & _
                    " AS o ON sm.object_id = o.object_id where OBJECT_NAME(sm.object_id)=@nombreSP ORDER BY o.type;"

        dtt = New DataTable

        cuerpoSP = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noSP")
        Try
            da = New SqlDataAdapter(qry, cns)
            ' A Nothing name becomes an empty string so that the parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@nombreSP", If(p_str_SP, ""))
            da.Fill(dtt)
            ' Zero rows and several rows are treated alike: the "variosSP" message is shown and
            ' the "noSP" text is kept as the result.
            If dtt.Rows.Count = 1 Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "SPCorrecto")
                cuerpoSP = CStr(dtt.Rows(0)(0))
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "variosSP")
            End If

        Catch ex As Exception
            lbl_mensaje.Text = "Error: " & ex.Message
            cuerpoSP = ""
        End Try
        ' Rewriting CREATE to ALTER makes the text shown in the editor runnable against the
        ' existing procedure.
        s_reemplazar(cuerpoSP)

        Return cuerpoSP
    End Function

    ''' <summary>
    ''' Runs the edited text only after it passes f_bln_valido. An empty string returned from the
    ''' execution counts as success and raises OnAceptar with "campoReporte"/"aceptarConfirmar"; any
    ''' other return is shown as the message.
    ''' </summary>
    Private Sub s_guardar()
        lbl_mensaje.Text = ""
        If Not txt_origenDato.Text = "" Then
            If f_bln_valido(a_obj_pop.a_str_parametro, txt_origenDato.Text) Then
                lbl_mensaje.Text = capadatos.samm_datos.Idae.f_str_ejecutarComandoSQL(txt_origenDato.Text)
                If lbl_mensaje.Text = "" Then
                    MyBase.OnAceptar(Me, New CommandEventArgs("campoReporte", "aceptarConfirmar"))
                End If
            Else
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "SP_invalido")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only these four casings are replaced, so text such as "Create Procedure" is left as it is.
    ''' </summary>
    Private Sub s_reemplazar(ByRef p_str_procedimiento As String)
        p_str_procedimiento = p_str_procedimiento.Replace("CREATE PROCEDURE", "ALTER PROCEDURE")
        p_str_procedimiento = p_str_procedimiento.Replace("create procedure", "ALTER PROCEDURE")
        p_str_procedimiento = p_str_procedimiento.Replace("create PROCEDURE", "ALTER PROCEDURE")
        p_str_procedimiento = p_str_procedimiento.Replace("CREATE procedure", "ALTER PROCEDURE")
    End Sub

    ''' <summary>
    ''' Loads the data-source record with id p_str and fetches the current body of the procedure it
    ''' names. A failed lookup returns False. When no single procedure exists, the text passes only
    ''' if its lower-cased form has no "update", "delete" or "drop". Otherwise it must contain,
    ''' case-sensitively, "ALTER PROCEDURE [dbo].[name]": for the name rep_ventas that is "ALTER
    ''' PROCEDURE [dbo].[rep_ventas]".
    ''' </summary>
    Private Function f_bln_valido(ByVal p_str As String, ByVal p_str_procedimiento As String) As Boolean
        Dim origenDato As capadatos.samm_datos.rep_origenDato
        Dim cuerpoSP As String
        origenDato = New capadatos.samm_datos.rep_origenDato(CInt(p_str), -1)
        cuerpoSP = origenDato.a_str_origenDato

        Dim cuerpoActual As String = f_cuerpoSP(cuerpoSP)
        If cuerpoActual = "" Then
            Return False
        End If
        If cuerpoActual = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noSP") Then
            If Not p_str_procedimiento.ToLower.Contains("update") And Not p_str_procedimiento.ToLower.Contains("delete") And Not p_str_procedimiento.ToLower.ToLower.Contains("drop") Then
                Return True
            End If
        Else
            If p_str_procedimiento.Contains("ALTER PROCEDURE [dbo].[" & cuerpoSP & "]") Then
                Return True
            End If
        End If


        Return False
    End Function

    ''' <summary>
    ''' Shows the data source's name beside its resource caption and loads the procedure body into
    ''' the editor.
    ''' </summary>
    Private Sub s_enlazarCampos(ByVal p_str As String)
        Dim rp_origenDato As capadatos.samm_datos.rep_origenDato
        rp_origenDato = New capadatos.samm_datos.rep_origenDato(CInt(p_str), -1)
        lbl_origenDato.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "rep_origendato_origendato") & ": " & rp_origenDato.a_str_origenDato
        txt_origenDato.Text = f_cuerpoSP(rp_origenDato.a_str_origenDato)
        rp_origenDato = Nothing
    End Sub

    Private Sub s_inicializarControles()
        s_enlazarCampos(a_obj_pop.a_str_parametro)
        bti_guardar.CausesValidation = True
        lbl_mensaje.Text = ""
    End Sub

    Protected Sub bti_guardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_guardar.Click
        s_guardar()
    End Sub

    ''' <summary>
    ''' Initialises only on a postback where ViewState does not yet hold a parameter.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then
            If a_str_parametro = "" Then
                s_establecerParametro(a_obj_pop.a_str_parametro)
            End If
        End If

    End Sub

End Class
End Namespace
