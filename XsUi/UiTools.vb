Public Module UiTools
    ''' <summary>Logs an error of this part with its extra text.</summary>
    Public Sub WriteError(ByVal ex As Exception, ByVal sExtra As String)
        smartOneLight.Tools.Write_log_Err(ex, "XsUi", sExtra, 1024000)
    End Sub
End Module
