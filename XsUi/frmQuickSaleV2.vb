''' <summary>
''' The quick-sale form ParaRight.InitQuickSale embeds in the right-hand panel.
''' </summary>
Public Class frmQuickSaleV2
    Public Sc As String = ""
    Public oTextBox As TextBox = Nothing
    Public Kpro As ProcInfoClass.ProcInfo = Nothing
End Class
