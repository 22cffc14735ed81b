Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Enciphers what the program stores and must read back (passwords, the trial's dates). Enciphered
''' text is Mark followed by the Base64 of a random IV and the AES ciphertext of the UTF-8 text.
''' Text not in that form is not cSecurity's and comes back from Decrypt as it is.
''' </summary>
Public Class cSecurity

    Private Const Mark As String = "~NZ~"
    Private ReadOnly bytKey() As Byte = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes("Dravora NordaZo stored text"))

    Public Function Encrypt(ByVal Text As String) As String
        If Text = "" Then Return ""
        Using objAES As Aes = Aes.Create()
            objAES.Key = bytKey
            objAES.GenerateIV()
            Dim bytPlain() As Byte = Encoding.UTF8.GetBytes(Text)
            Dim bytCipher() As Byte = objAES.CreateEncryptor().TransformFinalBlock(bytPlain, 0, bytPlain.Length)
            Return Mark & Convert.ToBase64String(objAES.IV.Concat(bytCipher).ToArray())
        End Using
    End Function

    Public Function Decrypt(ByVal Text As String) As String
        If Text = "" Then Return ""
        If Not Text.StartsWith(Mark) Then Return Text
        Try
            Dim bytData() As Byte = Convert.FromBase64String(Text.Substring(Mark.Length))
            Using objAES As Aes = Aes.Create()
                objAES.Key = bytKey
                objAES.IV = bytData.Take(16).ToArray()
                Return Encoding.UTF8.GetString(objAES.CreateDecryptor().TransformFinalBlock(bytData, 16, bytData.Length - 16))
            End Using
        Catch
            ' Not Base64, or not enciphered with this key: not in this class's form.
            Return Text
        End Try
    End Function

End Class
