''' <summary>
''' Holds string request fields for a payment and its refund, and builds their order numbers. init
''' runs init_Base, then Make_out_trade_no. Both builders rewrite sXsNy, so a later call takes the
''' Else branch on what the earlier left.
''' </summary>
Public Class BelvoNia_Para_Class
    Inherits BELBERIA_para_Base
    Public Property merOrderNo As String = ""
    Public Property merNo As String = ""
    Public Property merRefundOrderNo As String = ""
    Public Property strNo As String = ""
    Public Property amount As String = "0"
    Public Property bonusPoint As String = ""
    Public Property excludeAmt As String = ""
    Public Property tagCode As String = ""
    Public Property notifyUrl As String = ""
    Public Property product As String = ""
    Public Property skj As String = ""
    Public Property sXsNy As String = ""
    Public Property totalAmt As String = "0"
    Public Property refundAmt As String = "0"
    Public Property refundDesc As String = "【退款】"

    Public Sub init()
        init_Base()
        Make_out_trade_no()

    End Sub
    Public Sub Make_out_trade_no()
        ' Empty sXsNy takes the current time as yyMMdd-HHmmss-.
        If sXsNy = "" Then
            sXsNy = Format(Now, "yyMMdd-HHmmss-")
        Else
            sXsNy = Replace(sXsNy, "-", "")
            ' Needs nine or more characters once dashes go, or Substring throws; "123-456789"
            ' becomes "456789", then "456789-HHmmss-".
            sXsNy = sXsNy.Substring(3, 6)
            sXsNy = sXsNy & Format(Now, "-HHmmss-")
        End If
        ' With strNo "S1" and skj "K2": "60-S1K2-456789-HHmmss-" plus the getRndNumber(4, 0)
        ' result.
        merOrderNo = "60-" & strNo & skj & "-" & sXsNy & smartOneLight.StringHelper.getRndNumber(4, 0)
    End Sub
    Public Sub Make_Refund_no()
        If sXsNy = "" Then
            sXsNy = Format(Now, "yyMMdd-HHmmss-")
        Else
            sXsNy = Replace(sXsNy, "-", "")
            sXsNy = sXsNy.Substring(3, 6)
            sXsNy = sXsNy & Format(Now, "-HHmmss-")
        End If
        merRefundOrderNo = "64_" & strNo & skj & "-" & sXsNy & smartOneLight.StringHelper.getRndNumber(4, 0)
        ' Dot-separated date part, strNo and skj follow the fixed prefix.
        refundDesc = "【退款】" & sXsNy & "." & strNo & "." & skj

    End Sub

End Class
Public Class goods
    Public Property terminalNo As String = ""
    Public Property detail As New List(Of BelvoNia.goods_item)

End Class
Public Class goods_item
    Public Property exchange As String = "4"
    Public Property productId As String = ""
    Public Property productName As String = ""
    Public Property productAmt As String = ""
    Public Property quantity As String = ""

End Class
