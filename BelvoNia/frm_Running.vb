''' <summary>
''' A small "please wait" window shown while a query runs; the caller shows it and disposes it.
''' </summary>
Public Class frm_Running

    Public Property title As String
        Get
            Return lab_Title.Text
        End Get
        Set(ByVal value As String)
            lab_Title.Text = value
        End Set
    End Property

End Class
