Imports System.IO
Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Web.Hosting

Namespace samcore

    ''' <summary>
    ''' Each value is the line index in the key file: E is 0, M is 1 and D is 2.
    ''' </summary>
    Public Enum enu_RSA
        E
        M
        D
    End Enum

    Public Interface ICriptografia
        Function f_str_crearHASH(ByVal p_str_texto As String) As String
        Function f_bol_esIgualTextoHASH(ByVal p_str_texto As String, ByVal p_str_hash As String) As Boolean
        Function f_str_encriptar(ByVal p_str_texto As String, ByVal p_str_clave As String) As String
        Function f_str_encriptarSerial(ByVal p_str_serial As String, ByVal p_str_clave As String) As String
        Function f_str_decriptar(ByVal p_str_texto As String, ByVal p_str_clave As String) As String
        Function f_str_encriptarAutenticacion(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_token As String, ByVal p_str_licencia As String) As String
        Function f_bol_existeArchivoEncripcionLogin() As Boolean
        Function f_str_desencriptarLogin(ByRef p_str_usuario As String, ByRef p_str_clave As String, ByVal p_str_posx As String) As String
        Function f_str_getRSA(ByVal p_enu_valor As enu_RSA) As String
        Sub s_createChallengeString(ByRef p_byteV_bloque() As Byte, ByRef p_str_challenge As String)
    End Interface

    Public Class FabricaCriptografia
        ''' <summary>
        ''' Each call returns a new Criptografia; the only shared value is the constant path of the
        ''' key file.
        ''' </summary>
        Public Shared Function f_obj_obtenerCriptografia() As ICriptografia
            Return New Criptografia
        End Function
    End Class

    ''' <summary>HASH de claves (SHA-256), cifrado simétrico (AES) y descifrado RSA del ingreso cuando existe el archivo de llaves.</summary>
    Public Class Criptografia
        Implements ICriptografia

        ''' <summary>
        ''' This is an application-relative path and is resolved with HostingEnvironment.MapPath
        ''' each time it is used.
        ''' </summary>
        Private Const m_str_archivoLlaves As String = "~/App_Data/llavesLogin.txt"

        ''' <summary>
        ''' Null is hashed as "". A SHA-256 digest of 32 bytes becomes 44 Base64 characters, and the
        ''' same text always gives the same hash.
        ''' </summary>
        Public Function f_str_crearHASH(ByVal p_str_texto As String) As String Implements ICriptografia.f_str_crearHASH
            Using l_obj_sha As SHA256 = SHA256.Create()
                Return Convert.ToBase64String(l_obj_sha.ComputeHash(Encoding.UTF8.GetBytes(If(p_str_texto, ""))))
            End Using
        End Function

        ''' <summary>
        ''' The strings are compared exactly, so the stored value must come from f_str_crearHASH.
        ''' </summary>
        Public Function f_bol_esIgualTextoHASH(ByVal p_str_texto As String, ByVal p_str_hash As String) As Boolean Implements ICriptografia.f_bol_esIgualTextoHASH
            Return f_str_crearHASH(p_str_texto) = p_str_hash
        End Function

        ''' <summary>
        ''' Any password, including "" or Nothing, becomes a 32-byte key, so the AES encryption is
        ''' always AES-256.
        ''' </summary>
        Private Shared Function f_byteV_llave(ByVal p_str_clave As String) As Byte()
            Using l_obj_sha As SHA256 = SHA256.Create()
                Return l_obj_sha.ComputeHash(Encoding.UTF8.GetBytes(If(p_str_clave, "")))
            End Using
        End Function

        ''' <summary>El serial de una licencia cifrado con su clave (el mismo cifrado de f_str_encriptar).</summary>
        Public Function f_str_encriptarSerial(ByVal p_str_serial As String, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_encriptarSerial
            Return f_str_encriptar(p_str_serial, p_str_clave)
        End Function

        ''' <summary>AES con llave derivada de la clave; el resultado va en hexadecimal para poder viajar en una URL.</summary>
        Public Function f_str_encriptar(ByVal p_str_texto As String, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_encriptar
            Using l_obj_aes As Aes = Aes.Create()
                l_obj_aes.Key = f_byteV_llave(p_str_clave)
                ' A new random IV on each call means the same text encrypts differently each time.
                ' The IV is stored in front of the ciphertext so that it can be recovered when
                ' decrypting.
                l_obj_aes.GenerateIV()
                Dim l_byteV_datos() As Byte = Encoding.UTF8.GetBytes(If(p_str_texto, ""))
                Dim l_byteV_cifrado() As Byte = l_obj_aes.CreateEncryptor().TransformFinalBlock(l_byteV_datos, 0, l_byteV_datos.Length)
                ' The layout is 16 bytes of IV followed by the padded ciphertext. Example: a
                ' 5-byte text pads to 16 bytes, giving 32 bytes in total, or 64 hex characters.
                Return f_str_hex(l_obj_aes.IV.Concat(l_byteV_cifrado).ToArray())
            End Using
        End Function

        ''' <summary>Descifra lo que cifró f_str_encriptar con la misma clave (también la vacía, como cifran los enlaces
        ''' públicos); un texto que no se descifra lanza la excepción, que es como lo validan sus llamadores.</summary>
        Public Function f_str_decriptar(ByVal p_str_texto As String, ByVal p_str_clave As String) As String Implements ICriptografia.f_str_decriptar
            ' Invalid hex makes Convert.ToByte throw before AES is used.
            Dim l_byteV_todo() As Byte = f_byteV_hex(p_str_texto)
            Using l_obj_aes As Aes = Aes.Create()
                l_obj_aes.Key = f_byteV_llave(p_str_clave)
                ' The first 16 bytes are the IV written by f_str_encriptar.
                l_obj_aes.IV = l_byteV_todo.Take(16).ToArray()
                ' The rest is the ciphertext. A wrong password or altered text usually fails the
                ' padding check and throws.
                Dim l_byteV_plano() As Byte = l_obj_aes.CreateDecryptor().TransformFinalBlock(l_byteV_todo, 16, l_byteV_todo.Length - 16)
                Return Encoding.UTF8.GetString(l_byteV_plano)
            End Using
        End Function

        Public Function f_str_encriptarAutenticacion(ByVal p_str_usuario As String, ByVal p_str_clave As String, ByVal p_str_token As String, ByVal p_str_licencia As String) As String Implements ICriptografia.f_str_encriptarAutenticacion
            ' The hex output contains only 0-9 and a-f and never the letters t, k or n, so "tkn="
            ' separates the encrypted part from the token without ambiguity.
            Return f_str_encriptar("usr=" & p_str_usuario & "clv=" & p_str_clave, p_str_licencia) & "tkn=" & p_str_token
        End Function

        Public Function f_bol_existeArchivoEncripcionLogin() As Boolean Implements ICriptografia.f_bol_existeArchivoEncripcionLogin
            Return File.Exists(HostingEnvironment.MapPath(m_str_archivoLlaves))
        End Function

        ''' <summary>Lee E, M y D (hexadecimal, una por línea) del archivo de llaves del ingreso.</summary>
        Public Function f_str_getRSA(ByVal p_enu_valor As enu_RSA) As String Implements ICriptografia.f_str_getRSA
            ' Without the key file, every value comes back as "".
            If Not f_bol_existeArchivoEncripcionLogin() Then Return ""
            Dim l_strV_lineas() As String = File.ReadAllLines(HostingEnvironment.MapPath(m_str_archivoLlaves))
            ' A file with fewer lines than the requested index gives "". For example, a file with
            ' two lines returns "" for D.
            Return If(CInt(p_enu_valor) < l_strV_lineas.Length, l_strV_lineas(CInt(p_enu_valor)).Trim, "")
        End Function

        ''' <summary>posx trae en hexadecimal el bloque RSA de "usuario|clave|challenge" cifrado en el navegador.</summary>
        Public Function f_str_desencriptarLogin(ByRef p_str_usuario As String, ByRef p_str_clave As String, ByVal p_str_posx As String) As String Implements ICriptografia.f_str_desencriptarLogin
            Try
                ' The leading "0" makes the hex parse as a positive number even when the first
                ' digit is 8 to F, which HexNumber would otherwise read as negative.
                Dim l_big_d As BigInteger = BigInteger.Parse("0" & f_str_getRSA(enu_RSA.D), Globalization.NumberStyles.HexNumber)
                Dim l_big_m As BigInteger = BigInteger.Parse("0" & f_str_getRSA(enu_RSA.M), Globalization.NumberStyles.HexNumber)
                Dim l_big_c As BigInteger = BigInteger.Parse("0" & p_str_posx, Globalization.NumberStyles.HexNumber)
                ' ToByteArray is little-endian, so it is reversed to big-endian. Leading zero
                ' bytes, left over from RSA padding and the sign byte, are then dropped before
                ' UTF-8 decoding.
                Dim l_byteV_plano() As Byte = BigInteger.ModPow(l_big_c, l_big_d, l_big_m).ToByteArray().Reverse().SkipWhile(Function(b) b = 0).ToArray()
                Dim l_strV_partes() As String = Encoding.UTF8.GetString(l_byteV_plano).Split("|"c)
                ' The third part must be a challenge that is still in the ASP.NET Cache. A missing
                ' part or an expired challenge is reported as an expired session.
                If l_strV_partes.Length < 3 OrElse HttpContext.Current.Cache(l_strV_partes(2)) Is Nothing Then
                    Return Aplicacion.f_str_textoRecurso("res_mensajes", "sesionExpirada")
                End If
                ' Removing the challenge lets it be used only once, so replaying the same posx
                ' fails.
                HttpContext.Current.Cache.Remove(l_strV_partes(2))
                p_str_usuario = l_strV_partes(0)
                p_str_clave = l_strV_partes(1)
                Return ""
            Catch ex As Exception
                ' Any parse, RSA or decoding error is returned as its message, and usuario and
                ' clave are left unchanged.
                Return ex.Message
            End Try
        End Function

        ''' <summary>
        ''' The caller decides the size of the block. For example, a 16-byte array gives a
        ''' 32-character challenge.
        ''' </summary>
        Public Sub s_createChallengeString(ByRef p_byteV_bloque() As Byte, ByRef p_str_challenge As String) Implements ICriptografia.s_createChallengeString
            Using l_obj_rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                l_obj_rng.GetBytes(p_byteV_bloque)
            End Using
            p_str_challenge = f_str_hex(p_byteV_bloque)
        End Sub

        ''' <summary>
        ''' Lowercase, two characters per byte: {10, 255} gives "0aff".
        ''' </summary>
        Private Shared Function f_str_hex(ByVal p_byteV() As Byte) As String
            Return String.Concat(p_byteV.Select(Function(b) b.ToString("x2")))
        End Function

        Private Shared Function f_byteV_hex(ByVal p_str As String) As Byte()
            ' Reads pairs of characters. With an odd length, the last character is ignored; a
            ' non-hex pair makes Convert.ToByte throw.
            Return Enumerable.Range(0, p_str.Length \ 2).Select(Function(i) Convert.ToByte(p_str.Substring(i * 2, 2), 16)).ToArray()
        End Function
    End Class

End Namespace
