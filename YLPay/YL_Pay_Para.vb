''' <summary>
''' Request body for a payment, serialized whole to JSON by Pay. Pay fills orderDesc, goods,
''' merchantOrderId and merchantRemark; the caller sets the amount, codes, payCode and storeId,
''' which also seeds the order number.
''' </summary>
Public Class YL_Pay_Para

    Public Property merchantCode As String = ""

    Public Property terminalCode As String = ""

    Public Property transactionAmount As Integer = 0

    Public Property transactionCurrencyCode As String = "156"

    Public Property merchantOrderId As String = ""

    Public Property merchantRemark As String = "8090"

    Public Property payMode As String = "CODE_SCAN"

    Public Property payCode As String = ""

    Public Property goods As New List(Of YL_Pay_Goods)

    Public Property orderDesc As String = ""

    Public Property storeId As String = ""

    Public Property operatorId As String = ""
End Class
