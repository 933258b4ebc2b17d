''' <summary>
''' The licence data's format: Rijndael (AES) in CBC mode with a key of keySize / 8 bytes derived by
''' PasswordDeriveBytes from the pass phrase and salt, the 16-byte initVector as IV, and Base64 text.
''' </summary>
Public NotInheritable Class clsEncript
    ''' <summary>
    ''' Returns Nothing when the parameters cannot be used.
    ''' </summary>
    Public Shared Function DrameVioSupport_Encrypt(ByVal strPlainText As String, ByVal strPassPhrase As String, ByVal strSaltValue As String, ByVal strHashAlgorithm As String, ByVal intPasswordIterations As Integer, ByVal strInitVector As String, ByVal intKeySize As Integer) As String
        Try
            Dim bytPlainText As Byte() = System.Text.Encoding.UTF8.GetBytes(strPlainText)
            Return Convert.ToBase64String(DrameVioSupport_Transform(True, bytPlainText, strPassPhrase, strSaltValue, strHashAlgorithm, intPasswordIterations, strInitVector, intKeySize))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for text that does not decrypt, or parameters that cannot be used.
    ''' </summary>
    Public Shared Function DrameVioSupport_Decrypt(ByVal strCipherText As String, ByVal strPassPhrase As String, ByVal strSaltValue As String, ByVal strHashAlgorithm As String, ByVal intPasswordIterations As Integer, ByVal strInitVector As String, ByVal intKeySize As Integer) As String
        Try
            Dim bytCipherText As Byte() = Convert.FromBase64String(strCipherText)
            Return System.Text.Encoding.UTF8.GetString(DrameVioSupport_Transform(False, bytCipherText, strPassPhrase, strSaltValue, strHashAlgorithm, intPasswordIterations, strInitVector, intKeySize))
        Catch
            Return Nothing
        End Try
    End Function

    Private Shared Function DrameVioSupport_Transform(ByVal bolEncrypt As Boolean, ByVal bytInput As Byte(), ByVal strPassPhrase As String, ByVal strSaltValue As String, ByVal strHashAlgorithm As String, ByVal intPasswordIterations As Integer, ByVal strInitVector As String, ByVal intKeySize As Integer) As Byte()
        Dim objPassword As New System.Security.Cryptography.PasswordDeriveBytes(strPassPhrase, System.Text.Encoding.ASCII.GetBytes(strSaltValue), strHashAlgorithm, intPasswordIterations)
        Dim bytKey As Byte() = objPassword.GetBytes(intKeySize \ 8)
        Dim bytInitVector As Byte() = System.Text.Encoding.ASCII.GetBytes(strInitVector)
        Using objRijndael As New System.Security.Cryptography.RijndaelManaged With {.Mode = System.Security.Cryptography.CipherMode.CBC}
            Using objTransform As System.Security.Cryptography.ICryptoTransform = If(bolEncrypt, objRijndael.CreateEncryptor(bytKey, bytInitVector), objRijndael.CreateDecryptor(bytKey, bytInitVector))
                Return objTransform.TransformFinalBlock(bytInput, 0, bytInput.Length)
            End Using
        End Using
    End Function
End Class
