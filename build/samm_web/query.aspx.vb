Imports System.IO
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports samm_logica
Imports System.Collections.Generic


Partial Class forms_general_query
    Inherits FormularioASPX
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' metodo Page_Init
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">e</param>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Script includes are registered only on the first request. The version string appended as
        ' a query suffix changes the URL whenever the application version changes.
        If Not IsPostBack Then
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Grilla", "../../js/interfaz/grilla.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Shorcut", "../../js/interfaz/shortcut.js?" & Aplicacion.f_str_version)
        End If
        ' This runs on every request, postbacks included, so the popup member always refers to
        ' this page's popup1 control.
        popup = popup1
    End Sub

    ''' <summary>
    ''' metodo Page_Load 
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">e</param>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The accept button is shown only when f_str_rolActual returns 1. For any other role the
        ' button is hidden, so its click cannot be raised from the page.
        btnAceptar.Visible = web.f_str_rolActual() = 1
    End Sub

    ''' <summary>
    ''' evento que al hacer click en el boton Aceptar, valida que tipo de opcion en drpTipoComando se selecciono y asi llama al metodo correspondiente
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">e</param>
    Protected Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        lblMensaje.Text = ""
        ' The selected value picks the action. 4 fills the grid from the typed text, 1 runs it as
        ' a non-query, 2 replaces it with a stored object's definition, and 0 runs an uploaded
        ' file. Any other value only clears the message.
        Select Case drpTipoComando.SelectedValue
            Case 4 'StoredProcedure
                s_SP()
            Case 1 'Command
                s_comando()
            Case 2
                s_cuerpoSP()
            Case 0 'Archivo
                s_archivo()
        End Select
    End Sub

    ''' <summary>
    ''' metodo que busca en la base, todas las coincidencias de Store procedures, que contengan en txtComando.Text
    ''' </summary>
    Public Sub s_cuerpoSP()
        Dim da As SqlDataAdapter
        Dim tabla As DataTable

        ' The connection string is looked up in the application configuration under the name
        ' returned by f_str_cadenaConexion. s_archivo, s_comando and s_SP resolve it the same way.
        Dim str_cadena As String = System.Configuration.ConfigurationManager.ConnectionStrings(New capadatos.samm_datos.conexion().f_str_cadenaConexion).ConnectionString
        Dim str_consulta As String
        ' Looks up the definition of the module whose name equals the typed text. The name goes in
        ' as a parameter, so the text is not spliced into the SQL.
        str_consulta = "select sm.definition " & _
                           "FROM sys.sql_modules AS sm " & _
                           "JOIN sys.objects AS o ON sm.object_id = o.object_id " & _
                           "where OBJECT_NAME(sm.object_id)=@nombre " & _
                           "ORDER BY o.type;"

        tabla = New DataTable
        Try
            da = New SqlDataAdapter(str_consulta, str_cadena)
            da.SelectCommand.Parameters.AddWithValue("@nombre", txtComando.Text)
            da.Fill(tabla)

            ' A name with no rows and a name with several rows both leave the text box unchanged
            ' and report that there is no single match. Only exactly one row copies the definition
            ' into the box.
            If tabla.Rows.Count = 1 Then
                lblMensaje.Text = "OK"
                txtComando.Text = tabla.Rows(0).Item(0)
            Else
                lblMensaje.Text = "No existe una única coincidencia"
            End If
        Catch ex As Exception
            lblMensaje.Text = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' metodo para ejecutar un archivo
    ''' </summary>
    Public Sub s_archivo()
        Dim str_servariablesphysicalPath As String
        ' A new GUID in "N" format (32 hex digits, no hyphens) gives each upload its own temporary
        ' name under archivos/temp, so simultaneous uploads do not overwrite each other.
        str_servariablesphysicalPath = Server.MapPath("~/archivos/temp/" & Guid.NewGuid().ToString("N") & ".sql")
        lblMensaje.Text = web.f_str_subirArchivo(str_servariablesphysicalPath, ful_archivo.PostedFile, "sql")
        ' An empty message from the upload helper counts as success. Only then is the file
        ' executed, and its error text, empty when every batch ran, becomes the message.
        If lblMensaje.Text = "" Then
            lblMensaje.Text = f_str_ejecutarArchivoSQL(str_servariablesphysicalPath, System.Configuration.ConfigurationManager.ConnectionStrings(New capadatos.samm_datos.conexion().f_str_cadenaConexion).ConnectionString)
        End If
        ' The temporary file is removed whether the upload or the execution reported errors.
        If File.Exists(str_servariablesphysicalPath) Then File.Delete(str_servariablesphysicalPath)
    End Sub

    ''' <summary>
    ''' Metodo estático que ejecuta un archivo y devuelve un string con los errores cuando los hubiere.
    ''' </summary>
    ''' <param name="str_path">Path del archivo</param>
    ''' <param name="p_str_cadena">String de conexión</param>
    Public Shared Function f_str_ejecutarArchivoSQL(ByVal str_path As String, ByVal p_str_cadena As String) As String
        Dim str_ret As String = ""
        Dim StreamReader As StreamReader
        StreamReader = New StreamReader(str_path, System.Text.Encoding.Default)
        Dim sql As String = ""

        'Lee todo el archivo
        sql &= StreamReader.ReadToEnd
        StreamReader.Close()
        ' Appending a trailing CRLF lets a final GO line match the separator, which needs CRLF on
        ' both sides.
        If sql <> "" AndAlso Not sql.EndsWith(vbCrLf) Then sql &= vbCrLf

        Dim str_go As String
        ' Splitting on a line holding only GO, in any letter case, yields batches. For example,
        ' "A\r\nGO\r\nB\r\n" gives "A" and "B\r\n". A GO with surrounding spaces, LF-only line
        ' endings, or GO on the very first line is not treated as a separator.
        Dim str_instrucciones As String() = sql.Split _
        ({vbCrLf & "go" & vbCrLf, vbCrLf & "GO" & vbCrLf, vbCrLf & "Go" & vbCrLf, vbCrLf & "gO" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each str_go In str_instrucciones

            ' A batch is rewritten only when "use " appears and SAMM_Web occurs after it. Both
            ' searches ignore case.
            If str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase) >= 0 AndAlso _
                   str_go.IndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) > str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase) Then
                'Si hay 2 comandos use en una misma línea no sé cómo se cuantos espacios hay (5 posibles) sin complicarlo mucho.

                'Si el "Use [SAMM_Web]" está entre corchetes los remueve junto con a palabra use. 
                If str_go.IndexOf("[", 0, str_go.IndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase)) >= 0 Then
                    ' With brackets the removal takes one more character for the closing bracket.
                    ' Example: in "use [SAMM_Web]\r\nselect 1", use is at 0 and SAMM_Web at 5, so
                    ' 5+9-0=14 characters are removed, leaving "\r\nselect 1".
                    str_go = str_go.Remove(str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase), str_go.LastIndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) + 9 - str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase))
                Else
                    ' Example: in "use SAMM_Web" SAMM_Web is at 4, so 4+8-0=12 characters are
                    ' removed, exactly the statement. Because LastIndexOf is used, a later repeat
                    ' of the name extends the removal up to that occurrence.
                    str_go = str_go.Remove(str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase), str_go.LastIndexOf("SAMM_Web", StringComparison.CurrentCultureIgnoreCase) + 8 - str_go.IndexOf("use ", StringComparison.CurrentCultureIgnoreCase))
                End If
            End If


            ' Batches left empty by the rewrite are skipped. Whitespace-only batches are still
            ' sent.
            If Not str_go = "" Then
                Dim doNetFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim ObjetoDatabase As Database = New GenericDatabase(p_str_cadena, doNetFactory)
                Try
                    Dim connection As DbConnection = ObjetoDatabase.CreateConnection()
                    Dim command As SqlCommand = connection.CreateCommand

                    command.CommandText = str_go
                    command.CommandType = CommandType.Text

                    ' Each batch runs on its own. A failing batch adds its message and the loop
                    ' moves on, so earlier and later batches stay applied.
                    ObjetoDatabase.ExecuteNonQuery(command)
                Catch ex As Exception
                    str_ret += ex.Message
                End Try
            End If
        Next

        If str_ret <> "" Then
            ' When any batch failed, the file path is put in front of the messages, so the caller
            ' can see which file produced them.
            str_ret = vbCrLf & str_path & " " & vbCrLf & str_ret
        End If
        Return str_ret
    End Function

    ''' <summary>
    ''' metodo para ejecutar comando SQL
    ''' </summary>
    Public Sub s_comando()
        Dim conectar As New SqlConnection
        conectar.ConnectionString = System.Configuration.ConfigurationManager.ConnectionStrings(New capadatos.samm_datos.conexion().f_str_cadenaConexion).ConnectionString
        Dim command As New SqlCommand(txtComando.Text, conectar)
        conectar.Open()
        Try
            ' The affected-row count is shown as text. Statements that report no count give -1.
            lblMensaje.Text = command.ExecuteNonQuery()
        Finally
            ' The connection is closed even when the command throws. The exception is not caught
            ' here and reaches the page.
            conectar.Close()
        End Try
    End Sub

    ''' <summary>
    ''' metodo que arma y ejecuta una consulta sobre la base de datos
    ''' </summary>
    Public Sub s_SP()
        Dim da As SqlDataAdapter
        Dim tabla As DataTable

        Dim str_cadena As String = System.Configuration.ConfigurationManager.ConnectionStrings(New capadatos.samm_datos.conexion().f_str_cadenaConexion).ConnectionString
        Dim str_consulta As String = txtComando.Text
        tabla = New DataTable

        ' The elapsed time covers creating the adapter and filling the table. Binding the grid
        ' happens after fin is taken and is not counted.
        Dim inicio As DateTime = Now
        Dim fin As DateTime = Now
        Try
            da = New SqlDataAdapter(str_consulta, str_cadena)
            da.Fill(tabla)
            fin = Now
            GridView1.DataSource = tabla
            GridView1.DataBind()
            ' Example: 250 rows loaded in 1234.6 ms shows "Total datos en la tabla: 250. Tiempo:
            ' 1235ms", because CLng rounds the milliseconds.
            lblMensaje.Text = String.Format("Total datos en la tabla: {0}. Tiempo: {1}ms", tabla.Rows.Count, _
                                            CLng(fin.Subtract(inicio).TotalMilliseconds))
        Catch ex As Exception
            lblMensaje.Text = "Error: " & ex.Message
        End Try
    End Sub

End Class
