' Holds the fields of a refund request and the response model shared by pay, query and refund
' calls, all from the JsonClass namespace. A caller fills YL_Refund_Para, gets back a YL_Return
' and passes the call type to is_Success to judge the outcome from errCode and queryResCode.
Imports JsonClass

''' <summary>
''' All string fields start empty except merchantRemark, which is preset to "8090".
''' transactionAmount is the only numeric field.
''' </summary>
Public Class YL_Refund_Para
    Public Property merchantCode As String = ""
    Public Property terminalCode As String = ""
    Public Property originalOrderId As String = ""
    Public Property refundRequestId As String = ""
    Public Property transactionAmount As Integer = 0
    Public Property merchantRemark As String = "8090"
    Public Property orderDesc As String = ""
    Public Property storeId As String = ""
    Public Property operatorId As String = ""
End Class
''' <summary>
''' Every amount and date here is held as text, so callers must parse it before doing arithmetic.
''' </summary>
Public Class YL_Return
    Public Property errCode As String = ""
    Public Property errInfo As String = ""
    Public Property transactionTime As String = ""
    Public Property transactionDateWithYear As String = ""
    Public Property settlementDateWithYear As String = ""
    Public Property retrievalRefNum As String = ""
    Public Property transactionAmount As String = ""
    Public Property actualTransactionAmount As String = ""
    Public Property amount As String = ""
    Public Property orderId As String = ""
    Public Property marketingAllianceDiscountInstruction As String = ""
    Public Property thirdPartyDiscountInstruction As String = ""
    Public Property thirdPartyName As String = ""
    Public Property thirdPartyBuyerId As String = ""
    Public Property thirdPartyBuyerUserName As String = ""
    Public Property originalTransactionTime As String = ""
    Public Property originalSettlementDate As String = ""
    Public Property queryResCode As String = ""
    Public Property queryResDesc As String = ""
    Public Property originalPayCode As String = ""
    Public Property originalBatchNo As String = ""
    Public Property originalSystemTraceNum As String = ""
    Public Property origialRetrievalRefNum As String = ""
    Public Property originalTransactionAmount As String = ""
    Public Property merchantOrderId As String = ""
    Public Property refundedAmount As String = ""
    Public Property thirdPartyOrderId As String = ""
    Public Property thirdPartyPayInformation As String = ""
    Public Property totalDiscountAmount As String = ""
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so code can loop over it without a null check.
    ''' </summary>
    Public Property promotionList As New List(Of PromotionItem)()
    Public Property rawPromotionList As String = ""
    Public Property cardAttr As String = ""
    Public Property merchantAllowance As String = ""
    Public Property thirdPartyAllowance As String = ""
    Public Property thirdPartyPointDiscountAmount As String = ""
    Public Property installmentNumber As String = ""
    Public Property installmentSellerPercent As String = ""
    Public Property refundInvoiceAmount As String = ""

    ''' <summary>
    ''' The mode is matched case-insensitively. "PAY" needs only errCode "00", while "SEEK" also
    ''' needs queryResCode "0" and "REFUND" needs "3". For example, a refund reply with errCode "00"
    ''' and queryResCode "0" returns False. Any other mode returns False, and a Nothing mode throws
    ''' on ToUpper.
    ''' </summary>
    Public Function is_Success(ByVal sMode As String) As Boolean
        If sMode.ToUpper = "PAY" Then
            If Me.errCode = "00" Then Return True

        ElseIf sMode.ToUpper = "SEEK" Then
            If Me.errCode = "00" And Me.queryResCode = "0" Then Return True

        ElseIf sMode.ToUpper = "REFUND" Then
            If Me.errCode = "00" And Me.queryResCode = "3" Then Return True

        End If

        Return False
    End Function

    ''' <summary>
    ''' Joins the fields with single spaces, so empty fields leave runs of spaces.
    ''' </summary>
    Public Function Show_Info() As String
        Return Me.errCode & " " & Me.errInfo & " " & Me.queryResCode & " " & Me.queryResDesc
    End Function

End Class
