Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Security

''' <summary>
''' Signs request text with the merchant's PKCS#8 RSA private key and returns the signature in
''' Base64: sign_v2 with SHA256withRSA, sign with SHA1withRSA.
''' </summary>
Public Class RSAFromPkcs8

    Public Shared Function sign_v2(ByVal content As String, ByVal privateKeyPem As String, ByVal charset As String) As String
        Return SignWith("SHA256withRSA", content, privateKeyPem, charset)
    End Function

    Public Shared Function sign(ByVal content As String, ByVal privateKeyPem As String, ByVal charset As String) As String
        Return SignWith("SHA1withRSA", content, privateKeyPem, charset)
    End Function

    Private Shared Function SignWith(ByVal sAlgorithm As String, ByVal content As String, ByVal privateKeyPem As String, ByVal charset As String) As String
        ' PEM header and footer lines are dropped, so a bare Base64 key works as well.
        Dim sBody As String = String.Join("", privateKeyPem.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) Not s.StartsWith("-----")))
        Dim oKey As AsymmetricKeyParameter = PrivateKeyFactory.CreateKey(Convert.FromBase64String(sBody))
        Dim oSigner As ISigner = SignerUtilities.GetSigner(sAlgorithm)
        oSigner.Init(True, oKey)
        Dim bData() As Byte = System.Text.Encoding.GetEncoding(charset).GetBytes(content)
        oSigner.BlockUpdate(bData, 0, bData.Length)
        Return Convert.ToBase64String(oSigner.GenerateSignature())
    End Function
End Class
