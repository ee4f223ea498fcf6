''' <summary>
''' The message dialog behind BELBERIA_Tools.showMessage: a title, the message text in lab_Show and
''' an icon for information or error.
''' </summary>
Public Class frm_Message

    Public Enum Message_Icon
        Info = 0
        Err = 1
    End Enum

    ''' <summary>
    ''' Assigning the title also sets the form's own window text, so the caption bar and the label
    ''' agree; reading it returns only the label.
    ''' </summary>
    Public Property title As String
        Get
            Return lab_Title.Text
        End Get
        Set(ByVal value As String)
            lab_Title.Text = value
            Me.Text = value
        End Set
    End Property

    Public Property message As String
        Get
            Return lab_Show.Text
        End Get
        Set(ByVal value As String)
            lab_Show.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field starts as Info, but pic_Icon gets an image only when mess_icon is
    ''' assigned, so a caller that never sets it keeps whatever pic_Icon already shows.
    ''' </summary>
    Private _mess_icon As Message_Icon = Message_Icon.Info
    Public Property mess_icon As Message_Icon
        Get
            Return _mess_icon
        End Get
        Set(ByVal value As Message_Icon)
            _mess_icon = value
            ' Any value other than Err, Info included, shows the information icon.
            If value = Message_Icon.Err Then
                pic_Icon.Image = SystemIcons.Error.ToBitmap
            Else
                pic_Icon.Image = SystemIcons.Information.ToBitmap
            End If
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
