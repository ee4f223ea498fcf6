' Stand-in for the outside library JsonClass: JSON text to and from objects, handed on to
' Newtonsoft.Json.
Namespace JsonClass

    Public Class JsonTools
        Public Shared Function object_To_Json(ByVal oObject As Object) As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(oObject)
        End Function

        Public Shared Function Json_To_Object(ByVal sJson As String, ByVal oType As Type) As Object
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(sJson, oType)
        End Function
    End Class

End Namespace
