''' <summary>
''' The squares of a chain install: only those of store _Sc.
''' </summary>
Public Class Chain_Squared
    Inherits Lite_Squared

    Protected Overrides Function SquaredSql() As String
        Return "SELECT kind, code, caption FROM squared WHERE sc = @sc ORDER BY sort"
    End Function
End Class
