Imports System.Security.Cryptography

Namespace Cylaza.Mediware.CAS.Core
    Public Class GenFunction
        ' Appends a dated line to Log/yyyyMMdd.log in the site root.
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sUserCode As String, ByVal sPageName As String)
            ' Takes the time once, so the log file's name and the line's timestamp agree even
            ' across midnight.
            Dim dtNow As DateTime = Now
            Dim sLogFolder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "Log")
            ' CreateDirectory does nothing when Log already exists, so every call can run it
            ' before appending.
            Directory.CreateDirectory(sLogFolder)
            ' Fields are joined by single spaces in the order time, message, user code, page name,
            ' exception text; ex must not be Nothing, because ex.ToString() is called on it.
            File.AppendAllText(Path.Combine(sLogFolder, dtNow.ToString("yyyyMMdd") & ".log"),
                               String.Join(" ", dtNow.ToString("yyyy-MM-dd HH:mm:ss"), sMessage, sUserCode, sPageName, ex.ToString()) & Environment.NewLine)
        End Sub

        ' sData: Base64 of the IV (16 bytes) and the AES-256-CBC ciphertext; the key is the SHA-256 of sKey.
        Public Function GetDecriptData(ByVal sData As String, ByVal sKey As String) As String
            Dim bytData As Byte() = Convert.FromBase64String(sData)
            Using objAes As Aes = Aes.Create(), objSha As SHA256 = SHA256.Create()
                ' Hashing the passphrase always gives 32 bytes, the AES-256 key size, whatever the
                ' length of sKey.
                objAes.Key = objSha.ComputeHash(Encoding.UTF8.GetBytes(sKey))
                objAes.IV = bytData.Take(16).ToArray()
                Using objDecryptor As ICryptoTransform = objAes.CreateDecryptor()
                    ' Decryption starts at offset 16, after the IV, and uses the default CBC mode
                    ' and PKCS7 padding, so a wrong key normally throws rather than returning
                    ' text.
                    Return Encoding.UTF8.GetString(objDecryptor.TransformFinalBlock(bytData, 16, bytData.Length - 16))
                End Using
            End Using
        End Function
    End Class
End Namespace
