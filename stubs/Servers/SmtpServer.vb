' Stand-in for the outgoing mail server (SMTP, the SMTP_Host/SMTP_Port settings): plain SMTP on 127.0.0.1:2525,
' no TLS and no login. Each message it accepts is written, as received, to RUNDIR/mail/<UTC time>-<n>.eml with
' Return-Path and X-Envelope-To lines in front, where a test can read it. It delivers nothing further.

Imports System.Net.Sockets

Public Class SmtpServer

    Private ReadOnly Listener As TcpListener
    Private ReadOnly Folder As String
    Private Shared Received As Integer

    Public Sub New(port As Integer, folder As String)
        Listener = New TcpListener(IPAddress.Loopback, port)
        Me.Folder = folder
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim loopThread As New Thread(
            Sub()
                While True
                    Dim client = Listener.AcceptTcpClient()
                    ThreadPool.QueueUserWorkItem(Sub() Session(client))
                End While
            End Sub) With {.IsBackground = True}
        loopThread.Start()
    End Sub

    ''' <summary>One SMTP session: HELO/EHLO, MAIL, RCPT, DATA, RSET, NOOP, QUIT.</summary>
    Private Sub Session(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream, New UTF8Encoding(False))
            Dim writer As New StreamWriter(stream, New UTF8Encoding(False)) With {.NewLine = vbCrLf, .AutoFlush = True}
            Dim from As String = Nothing
            Dim recipients As New List(Of String)
            writer.WriteLine("220 127.0.0.1 ESMTP stand-in ready")
            Try
                While True
                    Dim line = reader.ReadLine()
                    If line Is Nothing Then Exit While
                    Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                    Select Case verb
                        Case "EHLO"
                            writer.WriteLine("250-127.0.0.1 greets " & line.Substring(4).Trim())
                            writer.WriteLine("250-8BITMIME")
                            ' SIZE is announced but never checked, so a message of any length is
                            ' stored, where a server that keeps RFC 1870 refuses one over the
                            ' announced limit.
                            writer.WriteLine("250 SIZE 52428800")
                        Case "HELO"
                            writer.WriteLine("250 127.0.0.1")
                        Case "MAIL"
                            from = Address(line)
                            recipients.Clear()
                            writer.WriteLine("250 2.1.0 Ok")
                        Case "RCPT"
                            If from Is Nothing Then
                                writer.WriteLine("503 5.5.1 MAIL first")
                            Else
                                ' Every recipient is taken without checking the address, where a
                                ' real server may refuse an unknown or relayed one.
                                recipients.Add(Address(line))
                                writer.WriteLine("250 2.1.5 Ok")
                            End If
                        Case "DATA"
                            If recipients.Count = 0 Then
                                writer.WriteLine("503 5.5.1 RCPT first")
                            Else
                                writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                                Dim message As New StringBuilder
                                While True
                                    Dim dataLine = reader.ReadLine()
                                    ' A connection that closes in the middle of DATA still ends
                                    ' the message and gets it saved, whereas under RFC 5321 the
                                    ' transaction is dropped when the closing dot never arrives.
                                    If dataLine Is Nothing OrElse dataLine = "." Then Exit While
                                    If dataLine.StartsWith("..") Then dataLine = dataLine.Substring(1)
                                    message.Append(dataLine).Append(vbCrLf)
                                End While
                                Dim name = Save(from, recipients, message.ToString())
                                writer.WriteLine("250 2.0.0 Ok: queued as " & name)
                                from = Nothing
                                recipients.Clear()
                            End If
                        Case "RSET"
                            from = Nothing
                            recipients.Clear()
                            writer.WriteLine("250 2.0.0 Ok")
                        Case "NOOP"
                            writer.WriteLine("250 2.0.0 Ok")
                        Case "QUIT"
                            writer.WriteLine("221 2.0.0 Bye")
                            Exit While
                        Case Else
                            writer.WriteLine("502 5.5.2 Command not implemented")
                    End Select
                End While
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>The address inside &lt;...&gt; of a MAIL FROM / RCPT TO line.</summary>
    Private Shared Function Address(line As String) As String
        Dim open = line.IndexOf("<"c), close = line.IndexOf(">"c)
        If open >= 0 AndAlso close > open Then Return line.Substring(open + 1, close - open - 1)
        Return line.Substring(line.IndexOf(":"c) + 1).Trim()
    End Function

    Private Function Save(from As String, recipients As List(Of String), message As String) As String
        Dim name = Date.UtcNow.ToString("yyyyMMddTHHmmssfff", CultureInfo.InvariantCulture) & "-" & Interlocked.Increment(Received).ToString("0000", CultureInfo.InvariantCulture)
        Dim text = "Return-Path: <" & from & ">" & vbCrLf & "X-Envelope-To: " & String.Join(", ", recipients) & vbCrLf & message
        Dim temp = Path.Combine(Folder, name & ".tmp")
        File.WriteAllText(temp, text, New UTF8Encoding(False))
        File.Move(temp, Path.Combine(Folder, name & ".eml"))
        Return name
    End Function

End Class
