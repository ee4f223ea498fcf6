' Stand-ins for the host program's settings and sale-state classes (ParaInfoClass, XsClass,
' ProcInfoClass): plain holders of the values the parts read, filled in by the host.
Namespace ParaInfoClass

    Public Class ParaItem
        Public Property Value As String = ""
    End Class

    Public Class ParaInfo
        Public Property CardQxy As New ParaItem
        Public Property CardHxy As New ParaItem
        Public Property kqCardWs As New ParaItem
        Public Property kqScanMode As New ParaItem
        Public Property vipScanMode As New ParaItem
        Public Property ICVipId As New ParaItem
        Public Property ICCardType As New ParaItem
        Public Property ICCardPassword As New ParaItem
        Public Property ICCardPort As New ParaItem
        Public Property ICCardQyId As New ParaItem
        Public Property Scno As New ParaItem
        Public Property WcfParaSetupFile As String = ""

        ''' <summary>"1" or "True" (any case) is on; anything else is off.</summary>
        Public Function isTrue(ByVal sValue As String) As Boolean
            Return sValue.Trim = "1" OrElse sValue.Trim.ToUpper = "TRUE"
        End Function
    End Class

End Namespace

Namespace XsClass

    Public Class XsSetInfo
        ''' <summary>Net prints a ticket after a sale; Local goes on scanning.</summary>
        Public Enum AppVer
            Net
            Local
        End Enum
    End Class

    Public Class XsUseInfo
        Public Property Ny As String = ""
        Public Property Sky As String = ""
        Public Property SkyMc As String = ""
        Public Property Jqh As String = ""
        Public Property Lsh As String = ""
        Public Property Para As New ParaInfoClass.ParaInfo
    End Class

End Namespace

Namespace ProcInfoClass

    Public Class ProcInfo
    End Class

End Namespace
