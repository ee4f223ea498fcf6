''' <summary>
''' The square buttons ParaRight puts in its panel, read through Acc from the squared table
''' (Squared.sql). A goods square raises ClickXs with quantity 1 and its goods number; a mode
''' square raises ClickMode with its mode. This one, for a single-store install, shows every square.
''' </summary>
Public Class Lite_Squared
    Public Event ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event ClickMode(ByVal sMode As String)
    Public _Sc As String = ""
    Public _ParentRight As Panel = Nothing
    Public Acc As DbFactory.DbFactory = Nothing
    Public frmQSV2 As frmQuickSaleV2 = Nothing

    Protected Overridable Function SquaredSql() As String
        Return "SELECT kind, code, caption FROM squared ORDER BY sort"
    End Function

    Private Sub Squared_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Acc Is Nothing Then Exit Sub
        Dim oParas As New Dictionary(Of String, Object)
        oParas.Add("@sc", _Sc)
        Try
            For Each oRow As DataRow In Acc.GetTable(SquaredSql(), oParas).Rows
                Dim oButt As New Button
                oButt.Text = oRow("caption").ToString
                oButt.Tag = oRow
                oButt.Size = New Size(110, 60)
                oButt.BackColor = Color.SteelBlue
                oButt.ForeColor = Color.White
                AddHandler oButt.Click, AddressOf Square_Click
                p_Squares.Controls.Add(oButt)
            Next
        Catch ex As Exception
            UiTools.WriteError(ex, "Squared")
        End Try
    End Sub

    Private Sub Square_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oRow As DataRow = CType(sender, Button).Tag
        If UCase(oRow("kind").ToString) = "MODE" Then
            RaiseEvent ClickMode(oRow("code").ToString)
        Else
            RaiseEvent ClickXs(1, oRow("code").ToString)
        End If
    End Sub
End Class
