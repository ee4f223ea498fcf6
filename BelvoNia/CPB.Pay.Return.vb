''' <summary>
''' Response shapes: respCode "xxxx" and the default message remain until a reply fills them;
''' BelvoNia_Return adds a body with both order numbers.
''' </summary>
Public Class BELBERIA_Return_Base
    Public Property respCode As String = "xxxx"
    Public Property respMsg As String = "初始化值,未得到服务器响应"
    ''' <summary>
    ''' Brackets let the reserved word Date serve as a property name.
    ''' </summary>
    Public Property [date] As String = ""
    Public Property sign As String = ""


End Class

Public Class BelvoNia_Return
    Inherits BELBERIA_Return_Base
    Public Property body As New BelvoNia_Return_Body

End Class
Public Class BelvoNia_Return_Body
    Public Property merOrderNo As String = ""
    Public Property belberiaOrderNo As String = ""

End Class
