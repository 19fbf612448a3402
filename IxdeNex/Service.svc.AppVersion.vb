' Checks the app version stored for the user behind a session token against a per-platform
' threshold, using RSModule.CompareVersions.
Imports IxdeNex.Business

Partial Public Class Service
    Implements IService_API

    Public Function IsValidVersion(sToken As String, vAndroid As String, vIphone As String, vInclude As Boolean) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim u As New cUser(sToken, False)
            If u IsNot Nothing Then
                ' SistemaOP 1 uses vAndroid and 2 uses vIphone; any other value leaves the result
                ' False.
                Select Case u.SistemaOP
                    Case 1 ' android
                        ' vInclude also accepts a zero comparison result, not just a positive one.
                        If vInclude Then
                            bRet = RSModule.CompareVersions(u.APPVersion, vAndroid) >= 0
                        Else
                            bRet = RSModule.CompareVersions(u.APPVersion, vAndroid) > 0
                        End If
                    Case 2 ' iphone
                        If vInclude Then
                            bRet = RSModule.CompareVersions(u.APPVersion, vIphone) >= 0
                        Else
                            bRet = RSModule.CompareVersions(u.APPVersion, vIphone) > 0
                        End If
                End Select
            End If
        Catch ex As Exception

        End Try
        ' Any exception from the user lookup or the comparison is swallowed, so the result stays
        ' False.
        Return bRet
    End Function
End Class
