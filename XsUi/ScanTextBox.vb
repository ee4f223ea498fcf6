''' <summary>
''' The text box a card reader or a scanner types into on frmScanVip.
''' </summary>
Public Class ScanTextBox
    Inherits TextBox
End Class
