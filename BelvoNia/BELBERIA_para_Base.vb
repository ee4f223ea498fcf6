''' <summary>
''' The merchant fields every gateway request carries. init_Base gives each request a fresh date
''' and random.
''' </summary>
Public Class BELBERIA_para_Base
    Public Property mid As String = ""
    Public Property aid As String = ""
    Public Property [date] As String = ""
    Public Property random As String = ""
    ''' <summary>The merchant's PKCS#8 private key, PEM text or its Base64 body.</summary>
    Public Property privateKeyPem As String = ""

    Public Sub init_Base()
        [date] = Format(Now, "yyyyMMddHHmmss")
        random = smartOneLight.StringHelper.getRndString(32, 0)
    End Sub
End Class
