' Stand-in for the outside touch-screen control library TouchPro: a label and a picture box that
' take their click colour while pressed and their old colour again when let go.
Namespace TouchPro

    Public Class MicroLabel
        Inherits Label
        Public Property clickColor As Color = Color.Red
        Public Property oldColor As Color = SystemColors.Control
        Public Property ObjMe As Object = Nothing
        Public Property touchSendText As Boolean = False

        Public Sub New(ByVal oContainer As ComponentModel.IContainer)
            oContainer.Add(Me)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            BackColor = clickColor
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            BackColor = oldColor
            MyBase.OnMouseUp(e)
        End Sub
    End Class

    Public Class MicroPic
        Inherits PictureBox
        Public Property clickColor As Color = Color.Red
        Public Property oldColor As Color = SystemColors.Control

        Public Sub New(ByVal oContainer As ComponentModel.IContainer)
            oContainer.Add(Me)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            BackColor = clickColor
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            BackColor = oldColor
            MyBase.OnMouseUp(e)
        End Sub
    End Class

End Namespace
