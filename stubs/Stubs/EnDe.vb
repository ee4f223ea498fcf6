' Stand-in for the outside library EnDe: AES with the caller's 16-character key, Base64 text out.
Namespace EnDe

    Public Class EnDe
        Public Shared Function EnAes(ByVal sText As String, ByVal sKey As String) As String
            Using oAes As Security.Cryptography.Aes = Make(sKey), oEn = oAes.CreateEncryptor()
                Dim bIn() As Byte = System.Text.Encoding.UTF8.GetBytes(sText)
                Return Convert.ToBase64String(oEn.TransformFinalBlock(bIn, 0, bIn.Length))
            End Using
        End Function

        Public Shared Function DeAes(ByVal sText As String, ByVal sKey As String) As String
            Using oAes As Security.Cryptography.Aes = Make(sKey), oDe = oAes.CreateDecryptor()
                Dim bIn() As Byte = Convert.FromBase64String(sText)
                Return System.Text.Encoding.UTF8.GetString(oDe.TransformFinalBlock(bIn, 0, bIn.Length))
            End Using
        End Function

        Private Shared Function Make(ByVal sKey As String) As Security.Cryptography.Aes
            Dim oAes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
            oAes.Key = System.Text.Encoding.UTF8.GetBytes(sKey)
            oAes.IV = oAes.Key
            oAes.Mode = Security.Cryptography.CipherMode.CBC
            oAes.Padding = Security.Cryptography.PaddingMode.PKCS7
            Return oAes
        End Function
    End Class

End Namespace
