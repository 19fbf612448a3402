Imports System.Net.Http
Imports System.Text
Imports DVO.Core.DataAccess
Imports Newtonsoft.Json.Linq

''' <summary>
''' Push messages through the Firebase Cloud Messaging legacy HTTP API: POST of a JSON message to
''' the address in the AppSettings key "FCM_Address", authorised by "Authorization: key=serverKey".
''' </summary>
Public Class cFCMGoogle

    Private Shared ReadOnly Http As New HttpClient With {.Timeout = TimeSpan.FromSeconds(30)}

    Private ReadOnly ServerKey As String

    Public Sub New(serverKey As String)
        Me.ServerKey = serverKey
    End Sub

    ''' <summary>
    ''' Server key of another sender (an SS whose app has its own Firebase project), kept in the
    ''' database under its identifier. "" when none is found.
    ''' </summary>
    Public Shared Function GetFCMServerKey(fcmServerKeySS As Guid) As String
        Dim vKey As String = ""
        Try
            Dim dao As New DataAccess(Modulo.TXONSQLConnection)
            Dim params As New List(Of IDbDataParameter)
            Dim Result As New List(Of Object)
            params.Add(dao.CreateInParam("@FCMServerKeySS", SqlDbType.UniqueIdentifier, fcmServerKeySS))
            If dao.ExecReaderProcedure("usp_IxdeNex_GetFCMServerKey", params, Result, False, Nothing) Then
                For Each row In Result
                    If Not IsDBNull(row(0)) Then vKey = row(0).ToString
                Next
            End If
        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("cFCMGoogle", "GetFCMServerKey", ex, True, "", False, "XX")
        End Try
        Return vKey
    End Function

    ''' <summary>
    ''' Sends one message to sendTo (a registration token or a /topics/ name). The data block
    ''' carries title, text and action plus the pairs of dataValues (a JSON object, or its inside
    ''' such as "data":"123"); notification True adds a notification block the device shows
    ''' itself. success only when FCM accepts the message (success count above 0; a topic message
    ''' is answered with its message_id instead).
    ''' </summary>
    Public Function SendPushNotification(sendTo As String, title As String, text As String, action As String, dataValues As String, notification As Boolean) As cFCMGoogleResult
        Dim vRet As New cFCMGoogleResult With {.success = False, .code = 0, .d = "", .d1 = "", .d2 = "", .message = "ERROR"}
        Try
            Dim vAddress As String = RSModule.GetAppSetting("FCM_Address", "")
            If String.IsNullOrEmpty(vAddress) OrElse String.IsNullOrEmpty(sendTo) OrElse String.IsNullOrEmpty(ServerKey) Then
                vRet.message = "FCM address, receiver or server key missing"
                Return vRet
            End If

            Dim vData As New JObject From {
                {"title", If(title, "")},
                {"text", If(text, "")},
                {"action", If(action, "")}
            }
            If Not String.IsNullOrWhiteSpace(dataValues) Then
                Dim vValues As JObject = Nothing
                Try
                    vValues = JObject.Parse(If(dataValues.TrimStart().StartsWith("{"), dataValues, "{" & dataValues & "}"))
                Catch ex As Newtonsoft.Json.JsonReaderException
                    vData("data") = dataValues
                End Try
                If vValues IsNot Nothing Then vData.Merge(vValues)
            End If

            Dim vMessage As New JObject From {
                {"to", sendTo},
                {"priority", "high"},
                {"data", vData}
            }
            If notification Then
                vMessage("notification") = New JObject From {
                    {"title", If(title, "")},
                    {"body", If(text, "")},
                    {"sound", "default"}
                }
            End If

            Using vRequest As New HttpRequestMessage(HttpMethod.Post, vAddress)
                vRequest.Headers.TryAddWithoutValidation("Authorization", "key=" & ServerKey)
                vRequest.Content = New StringContent(vMessage.ToString(Newtonsoft.Json.Formatting.None), Encoding.UTF8, "application/json")
                Using vResponse As HttpResponseMessage = Http.SendAsync(vRequest).Result
                    Dim vText As String = vResponse.Content.ReadAsStringAsync().Result
                    vRet.result = vText
                    If vResponse.IsSuccessStatusCode AndAlso vText.TrimStart().StartsWith("{") Then
                        Dim vAnswer As JObject = JObject.Parse(vText)
                        Dim vSuccess As JToken = vAnswer("success")
                        If (vSuccess IsNot Nothing AndAlso vSuccess.Type = JTokenType.Integer AndAlso CInt(vSuccess) > 0) OrElse vAnswer("message_id") IsNot Nothing Then
                            vRet.success = True
                            vRet.code = 1
                            vRet.message = "OK"
                        Else
                            Dim vError As JToken = vAnswer.SelectToken("results[0].error")
                            vRet.message = If(vError Is Nothing, "ERROR", CStr(vError))
                        End If
                    Else
                        vRet.message = "HTTP " & CInt(vResponse.StatusCode).ToString()
                    End If
                End Using
            End Using

        Catch ex As Exception
            vRet.message = ex.Message
            Common.FixErrors.TrataErroAsync("cFCMGoogle", "SendPushNotification", ex, True, "", False, "XX")
        End Try
        Return vRet
    End Function

End Class
