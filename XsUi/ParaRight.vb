' Side-panel control that shows checkout-date, cashier, terminal and serial-number labels and
' hosts a clickable sale grid in p_Fill. SetValue fills the labels from an XsUseInfo and stores
' the shop code in _Sc. ShowClickPara reads _Sc when it builds the grid, so SetValue must run
' first. The grid's ClickXs and ClickMode events are re-raised as E_ClickXs and E_ClickMode.
' InitQuickSale embeds frmQSV2 into _ParentRight, and each grid receives that same form instance.
Imports DbFactory
Imports ProcInfoClass
Imports System.Windows.Forms
Imports XsClass
Public Class ParaRight
    Public Event E_ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
    Public Event E_ClickMode(ByVal sMode As String)
    Public _isLite As Boolean = False
    Public _Parent As Panel = Nothing
    Public _ParentRight As Panel = Nothing
    Public _TextBox As TextBox = Nothing
    Public Kpro As ProcInfo = Nothing
    ''' <summary>
    ''' Created with this control and shared by reference with every grid built later and with the
    ''' _ParentRight host.
    ''' </summary>
    Public frmQSV2 As New frmQuickSaleV2
    Public Sub set_lsh_Show_Hide(ByVal dShow As Boolean)
        Me.labLsh.Visible = dShow
    End Sub
    Private Sub ClickXs(ByVal nSl As Decimal, ByVal sSpno As String)
        RaiseEvent E_ClickXs(nSl, sSpno)
    End Sub
    Private Sub ClickMode(ByVal sMode As String)
        RaiseEvent E_ClickMode(sMode)
    End Sub
    Private _Sc As String = ""
    Public Acc As DbFactory.DbFactory
    Public _Ts As String = ""
    ''' <summary>
    ''' Only the exact value "OK" keeps the date text; any other sTs discards the date and shows
    ''' sShow in white on red.
    ''' </summary>
    Public Sub SetNyTs(ByVal sTs As String, ByVal sShow As String, ByVal oXsUse As XsUseInfo)
        Me._Ts = sTs
        labNy.Text = "结帐日期:" & oXsUse.Ny
        If sTs = "OK" Then
            labNy.ForeColor = Color.Fuchsia
            labNy.BackColor = Color.Black
        Else
            labNy.ForeColor = Color.White
            labNy.BackColor = Color.Red
            labNy.Text = sShow
        End If
    End Sub
    Public Sub SetValue(ByVal oXsUse As XsUseInfo)
        Try
            labNy.Text = "结帐日期:" & oXsUse.Ny
            ' The match is a plain string comparison against today's date in yyyy-MM-dd form, so
            ' an Ny in any other format always gets the red "(注意)" warning.
            If oXsUse.Ny <> Format(Date.Now, "yyyy-MM-dd") Then
                labNy.ForeColor = Color.Red
                labNy.Text &= "(注意)"
            Else
                labNy.ForeColor = Color.Fuchsia
            End If
            ' Must be set before ShowClickPara or InitQuickSale, which copy _Sc into the grid and
            ' frmQSV2.
            Me._Sc = oXsUse.Para.Scno.Value
            labSky.Text = "收款:" & oXsUse.Sky & " " & oXsUse.SkyMc
            labSkj.Text = "机器:" & oXsUse.Para.Scno.Value & "店" & oXsUse.Jqh & "号设备"
            labLsh.Text = "当前流水号:" & oXsUse.Lsh
        Catch ex As Exception
            UiTools.WriteError(ex, "")
        End Try
    End Sub
    Public Sub Add_Fill_Control(ByVal oControl As Control)
        If oControl Is Nothing Then Exit Sub
        Me.p_Fill.Controls.Add(oControl)
        oControl.BringToFront()
    End Sub
    Public Sub ShowClickPara()
        If _isLite Then
            AddLiteParaClick()
        Else
            AddchainClick()
        End If
    End Sub
    Private Sub ClearP_Fill_Control()
        If Me.p_Fill.Controls.Count > 0 Then
            ' Walks backwards so removing a control does not shift the indexes still to be
            ' visited; each control is disposed, which Clear alone would not do.
            For i As Integer = Me.p_Fill.Controls.Count - 1 To 0 Step -1
                Dim oo As Control = Me.p_Fill.Controls(i)
                Me.p_Fill.Controls.Remove(oo)
                oo.Dispose()
            Next
        End If
        Me.p_Fill.Controls.Clear()
    End Sub
    Private Sub AddLiteParaClick()
        Dim OO As New Lite_Squared
        RemoveHandler OO.ClickXs, AddressOf ClickXs
        AddHandler OO.ClickXs, AddressOf ClickXs
        RemoveHandler OO.ClickMode, AddressOf ClickMode
        AddHandler OO.ClickMode, AddressOf ClickMode
        OO._Sc = _Sc
        OO._ParentRight = Me._ParentRight
        OO.Acc = Acc
        OO.frmQSV2 = frmQSV2
        ' Leaves exactly one grid hosted; switching between lite and chain disposes the previous
        ' one.
        ClearP_Fill_Control()
        Me.p_Fill.Controls.Add(OO)
        OO.Dock = DockStyle.Fill
    End Sub
    Private Sub AddchainClick()
        Dim OO As New Chain_Squared
        RemoveHandler OO.ClickXs, AddressOf ClickXs
        AddHandler OO.ClickXs, AddressOf ClickXs
        RemoveHandler OO.ClickMode, AddressOf ClickMode
        AddHandler OO.ClickMode, AddressOf ClickMode
        OO._Sc = _Sc
        OO._ParentRight = Me._ParentRight
        OO.Acc = Acc
        OO.frmQSV2 = frmQSV2
        ClearP_Fill_Control()
        Me.p_Fill.Controls.Add(OO)
        OO.Dock = DockStyle.Fill
    End Sub
    Public Sub InitQuickSale()
        frmQSV2.Sc = _Sc
        frmQSV2.oTextBox = _TextBox
        frmQSV2.Kpro = Kpro
        frmQSV2.Top = 0
        frmQSV2.Left = 0
        ' Needs _ParentRight set beforehand; the form is 100 pixels shorter than its host.
        frmQSV2.Height = _ParentRight.Height - 100
        frmQSV2.Width = _ParentRight.Width
        ' A Form must have TopLevel False before Windows Forms lets it be added as a child
        ' control.
        frmQSV2.TopLevel = False
        frmQSV2.TopMost = False
        _ParentRight.Controls.Add(frmQSV2)
    End Sub
    Public Function setQuickSaleData(ByVal dTab As DataTable, ByVal dTab2 As DataTable, ByVal dTab3 As DataTable) As Boolean
        Return True
    End Function
End Class
