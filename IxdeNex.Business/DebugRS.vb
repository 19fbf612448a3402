''' <summary>
''' Builds the debug trace of a call's parameters as JSON members: "name":"value", with the
''' trailing comma left off for the last one.
''' </summary>
Public Class DebugRS
    Public Shared Function GetParamValue(name As String, value As Object, Optional last As Boolean = False) As String
        Return Newtonsoft.Json.JsonConvert.SerializeObject(name) & ":" & Newtonsoft.Json.JsonConvert.SerializeObject(If(value Is Nothing, Nothing, value.ToString)) & If(last, "", ",")
    End Function
End Class
