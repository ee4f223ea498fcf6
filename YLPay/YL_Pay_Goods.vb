''' <summary>
''' One line item of a payment's goods list; get_Goods_Ms uses the first item's goodsName in the
''' order description.
''' </summary>
Public Class YL_Pay_Goods
    Public Property goodsId As String = ""

    Public Property goodsName As String = ""

    Public Property quantity As Integer = 0

    Public Property price As Integer = 0

    Public Property goodsCategory As String = ""

    Public Property body As String = ""

    Public Property discount As Integer = 0
End Class
