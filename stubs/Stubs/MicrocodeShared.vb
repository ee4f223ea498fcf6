' Stand-in for the outside library MicrocodeShared: its ini reader, handed on to the ini file
' code of the smartOneLight stand-in.
Namespace MicrocodeShared

    Public Class MicrocodeStrIoClass
        Public Shared Function GetS() As MicrocodeStrIoClass
            Return New MicrocodeStrIoClass
        End Function

        Public Function RIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
            Return smartOneLight.Tools.RIni(sFile, sSection, sKey, sDefault)
        End Function
    End Class

End Namespace
