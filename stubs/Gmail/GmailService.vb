' Stand-in for the Gmail API client Google.Apis.Gmail.v1 (GmailService, Users.Messages.Send, Data.Message), which NuGet
' does not serve here. Send(...).Execute() really delivers the message: it decodes the base64url MIME text in
' Message.Raw and hands it to the SMTP server named by the appSettings "SMTP_Host" and "SMTP_Port" (default
' 127.0.0.1:2525), with one RCPT TO per address in the To, Cc and Bcc headers. The Bcc header itself is not sent.

Imports System.Configuration
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Google.Apis.Gmail.v1.Data

    Public Class Message
        ''' <summary>The whole MIME message, base64url encoded.</summary>
        Public Property Raw As String
    End Class

End Namespace

Namespace Google.Apis.Gmail.v1

    Public Class GmailService

        Public Class Scope
            Public Const GmailSend As String = "https://www.googleapis.com/auth/gmail.send"
        End Class

        Public ReadOnly Property Users As New UsersResource

        ' The initializer's credential and application name are not needed to hand mail to SMTP.
        Public Sub New(initializer As Global.Google.Apis.Services.BaseClientService.Initializer)
        End Sub

    End Class

    Public Class UsersResource

        Public ReadOnly Property Messages As New MessagesResource

        Public Class MessagesResource

            Public Function Send(body As Data.Message, userId As String) As SendRequest
                Return New SendRequest(body)
            End Function

            Public Class SendRequest
                Private ReadOnly body As Data.Message
                ' Bytes 0-255 map one to one onto this encoding, so 8-bit MIME text passes unchanged.
                Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

                Friend Sub New(body As Data.Message)
                    Me.body = body
                End Sub

                Public Function Execute() As Data.Message
                    Dim b64 As String = body.Raw.Replace("-"c, "+"c).Replace("_"c, "/"c)
                    Dim mime As String = Latin1.GetString(Convert.FromBase64String(b64.PadRight(b64.Length + (4 - b64.Length Mod 4) Mod 4, "="c)))
                    Dim lines = Regex.Split(mime, "\r?\n").ToList()
                    If lines.Count > 1 AndAlso lines(lines.Count - 1) = "" Then lines.RemoveAt(lines.Count - 1)
                    Dim headerEnd As Integer = lines.IndexOf("")
                    If headerEnd < 0 Then headerEnd = lines.Count

                    ' Unfolded headers, to read the addresses; Bcc lines (with their continuations) are dropped.
                    Dim headers As New List(Of String)
                    Dim sent As New List(Of String)
                    Dim inBcc As Boolean = False
                    For i As Integer = 0 To lines.Count - 1
                        Dim line As String = lines(i)
                        If i < headerEnd Then
                            Dim continuation As Boolean = line.StartsWith(" ") OrElse line.StartsWith(vbTab)
                            If continuation AndAlso headers.Count > 0 Then
                                headers(headers.Count - 1) &= " " & line.Trim()
                            Else
                                headers.Add(line)
                                inBcc = line.StartsWith("Bcc:", StringComparison.OrdinalIgnoreCase)
                            End If
                            If inBcc Then Continue For
                        End If
                        sent.Add(If(line.StartsWith("."), "." & line, line))
                    Next

                    Dim from As String = Addresses(headers, "From").FirstOrDefault()
                    Dim recipients = Addresses(headers, "To").Concat(Addresses(headers, "Cc")).Concat(Addresses(headers, "Bcc")).Distinct(StringComparer.OrdinalIgnoreCase).ToList()
                    If recipients.Count = 0 Then Throw New InvalidOperationException("400 Bad Request: the message has no recipient")

                    Dim host As String = If(ConfigurationManager.AppSettings("SMTP_Host"), "127.0.0.1")
                    Dim port As Integer = If(String.IsNullOrEmpty(ConfigurationManager.AppSettings("SMTP_Port")), 2525, CInt(ConfigurationManager.AppSettings("SMTP_Port")))
                    Using client As New TcpClient(host, port)
                        client.ReceiveTimeout = 30000
                        client.SendTimeout = 30000
                        Dim stream = client.GetStream()
                        Dim reader As New StreamReader(stream, Latin1)
                        Reply(reader)
                        Command(stream, reader, "HELO " & Environment.MachineName)
                        Command(stream, reader, "MAIL FROM:<" & from & ">")
                        For Each r In recipients
                            Command(stream, reader, "RCPT TO:<" & r & ">")
                        Next
                        Command(stream, reader, "DATA")
                        Command(stream, reader, String.Join(vbCrLf, sent) & vbCrLf & ".")
                        Command(stream, reader, "QUIT")
                    End Using
                    Return body
                End Function

                ' Addresses in the named header: <a@b> forms, or bare a@b; quoted display names are skipped.
                Private Shared Function Addresses(headers As List(Of String), name As String) As IEnumerable(Of String)
                    Dim found As New List(Of String)
                    For Each h In headers.Where(Function(x) x.StartsWith(name & ":", StringComparison.OrdinalIgnoreCase))
                        For Each m As Match In Regex.Matches(h.Substring(name.Length + 1), """[^""]*""|<([^>]*)>|([^\s,;<>""]+@[^\s,;<>""]+)")
                            Dim a As String = If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value).Trim()
                            If a.Contains("@") Then found.Add(a)
                        Next
                    Next
                    Return found
                End Function

                Private Shared Sub Command(stream As Stream, reader As StreamReader, text As String)
                    Dim bytes = Latin1.GetBytes(text & vbCrLf)
                    stream.Write(bytes, 0, bytes.Length)
                    Reply(reader)
                End Sub

                ' Reads one (possibly multi-line) SMTP reply; anything but 2xx/3xx is an error.
                Private Shared Sub Reply(reader As StreamReader)
                    Dim line As String
                    Do
                        line = reader.ReadLine()
                        If line Is Nothing Then Throw New IOException("SMTP server closed the connection")
                    Loop While line.Length > 3 AndAlso line(3) = "-"c
                    If line.Length < 1 OrElse (line(0) <> "2"c AndAlso line(0) <> "3"c) Then Throw New IOException("SMTP error: " & line)
                End Sub

            End Class

        End Class

    End Class

End Namespace
