' Stand-in for the outside helper library smartOneLight (random strings, logging, ini files,
' time stamps): only the members the three parts call, written from their callers.
Namespace smartOneLight

    Public Class StringHelper
        Private Shared ReadOnly oRnd As New Random()
        Private Const Digits As String = "0123456789"
        Private Const Letters As String = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ"

        ''' <summary>n random digits; the mode is not used.</summary>
        Public Shared Function getRndNumber(ByVal n As Integer, ByVal nMode As Integer) As String
            Return Pick(Digits, n)
        End Function

        ''' <summary>n random letters and digits; the mode is not used.</summary>
        Public Shared Function getRndString(ByVal n As Integer, ByVal nMode As Integer) As String
            Return Pick(Letters, n)
        End Function

        Private Shared Function Pick(ByVal sFrom As String, ByVal n As Integer) As String
            Dim sb As New System.Text.StringBuilder
            SyncLock oRnd
                For i As Integer = 1 To n
                    sb.Append(sFrom(oRnd.Next(sFrom.Length)))
                Next
            End SyncLock
            Return sb.ToString
        End Function
    End Class

    Public Class DateTools
        ''' <summary>Unix time in milliseconds, 13 digits.</summary>
        Public Shared Function TimeStamp_13() As String
            Return DateTimeOffset.UtcNow.ToUnixTimeMilliseconds.ToString
        End Function
    End Class

    Public Class Tools
        ''' <summary>
        ''' Appends a line to Log/&lt;tag&gt;.log under the application folder; a file past nMaxBytes
        ''' is started again. nMode "APP" appends, anything else overwrites.
        ''' </summary>
        Public Shared Sub Write_Log(ByVal sText As String, ByVal sTag As String, ByVal nMaxBytes As Long, ByVal nMode As String)
            Try
                Dim sDir As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Log")
                IO.Directory.CreateDirectory(sDir)
                Dim sFile As String = IO.Path.Combine(sDir, sTag & ".log")
                Dim dAppend As Boolean = nMode = "APP" AndAlso Not (IO.File.Exists(sFile) AndAlso New IO.FileInfo(sFile).Length > nMaxBytes)
                Using oWrite As New IO.StreamWriter(sFile, dAppend, System.Text.Encoding.UTF8)
                    oWrite.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & sText)
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Public Shared Sub Write_log_Err(ByVal ex As Exception, ByVal sTag As String, ByVal sExtra As String, ByVal nMaxBytes As Long)
            Write_Log(get_Error_message(ex, sExtra), sTag, nMaxBytes, "APP")
        End Sub

        Public Shared Function get_Error_message(ByVal ex As Exception, ByVal sExtra As String) As String
            Return ex.GetType.Name & ":" & ex.Message & IIf(sExtra = "", "", " " & sExtra)
        End Function

        ''' <summary>Writes key=value under [section] of a plain ini text file, creating both as needed.</summary>
        Public Shared Sub WIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            Dim oLines As New List(Of String)
            If IO.File.Exists(sFile) Then oLines.AddRange(IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8))
            Dim nSection As Integer = oLines.FindIndex(Function(s) s.Trim = "[" & sSection & "]")
            If nSection < 0 Then
                oLines.Add("[" & sSection & "]")
                oLines.Add(sKey & "=" & sValue)
            Else
                Dim i As Integer = nSection + 1
                Do While i < oLines.Count AndAlso Not oLines(i).Trim.StartsWith("[")
                    If KeyOf(oLines(i)) = sKey Then
                        oLines(i) = sKey & "=" & sValue
                        Exit Do
                    End If
                    i += 1
                Loop
                If i >= oLines.Count OrElse oLines(i).Trim.StartsWith("[") Then oLines.Insert(i, sKey & "=" & sValue)
            End If
            Dim sDir As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(sFile))
            IO.Directory.CreateDirectory(sDir)
            IO.File.WriteAllLines(sFile, oLines, System.Text.Encoding.UTF8)
        End Sub

        ''' <summary>Reads key under [section]; sDefault when the file, section or key is missing.</summary>
        Public Shared Function RIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
            If sFile = "" OrElse Not IO.File.Exists(sFile) Then Return sDefault
            Dim dIn As Boolean = False
            For Each sLine As String In IO.File.ReadAllLines(sFile, System.Text.Encoding.UTF8)
                If sLine.Trim.StartsWith("[") Then
                    dIn = sLine.Trim = "[" & sSection & "]"
                ElseIf dIn AndAlso KeyOf(sLine) = sKey Then
                    Return sLine.Substring(sLine.IndexOf("="c) + 1).Trim
                End If
            Next
            Return sDefault
        End Function

        Private Shared Function KeyOf(ByVal sLine As String) As String
            Dim n As Integer = sLine.IndexOf("="c)
            If n < 0 Then Return Nothing
            Return sLine.Substring(0, n).Trim
        End Function
    End Class

End Namespace
