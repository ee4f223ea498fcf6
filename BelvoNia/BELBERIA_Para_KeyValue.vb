''' <summary>
''' 参数
''' </summary>
''' <remarks></remarks>
Public Class BELBERIA_Para_KeyValue
    Private _key As String = ""
    Private _value As String = ""
    Public Property key() As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            _key = value
        End Set
    End Property
    Public Property value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property
    ''' <summary>
    ''' Joins key and value as key=value with no encoding, so an &amp; or = inside the value passes
    ''' through unchanged.
    ''' </summary>
    Public Function getParaString() As String
        Return _key & "=" & Me.value
    End Function
    ''' <summary>
    ''' Same pair, but the value is URL-encoded as UTF-8, e.g. "a b&amp;c" becomes "a+b%26c"; the
    ''' key is never encoded.
    ''' </summary>
    Public Function getParaString_V2() As String
        Return _key & "=" & System.Web.HttpUtility.UrlEncode(value, System.Text.Encoding.GetEncoding("utf-8"))
    End Function
End Class
