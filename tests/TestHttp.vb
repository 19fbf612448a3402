Imports System.Net.Http
Imports System.Text

''' <summary>Calls the started service (scripts/start.sh) over HTTP, as its users do.</summary>
Public Module TestHttp
    Private ReadOnly Http As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(120)}

    Private ReadOnly Property BaseUrl As String
        Get
            Return If(Configuration.ConfigurationManager.AppSettings("ServiceUrl"), "http://127.0.0.1:8080")
        End Get
    End Property

    ''' <summary>GET of path (e.g. "/Service.svc/Online"); the body of the answer.</summary>
    Public Function GetText(path As String) As String
        Return Http.GetStringAsync(BaseUrl & path).Result
    End Function

    ''' <summary>POST of a JSON body to path; the body of the answer.</summary>
    Public Function PostJson(path As String, json As String) As String
        Using content As New StringContent(json, Encoding.UTF8, "application/json")
            Return Http.PostAsync(BaseUrl & path, content).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function
End Module
