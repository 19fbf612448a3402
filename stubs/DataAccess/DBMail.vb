' Stand-in for SQL Server's Database Mail (msdb.dbo.sp_send_dbmail), part of the data-access stand-in.
Namespace DVO.Core.DataAccess

    Partial Public Class DataAccess

        ' Database Mail, as SQL Server's msdb.dbo.sp_send_dbmail: a procedure queues a mail in the table DBMail_Queue
        ' (db/mensagens_jobs.sql) and the mail service sends it. Here, after each procedure, the queued mails of the
        ' database go out through the SMTP server of the settings (SMTP_Host, SMTP_Port, SMTP_Username as sender) and
        ' are marked sent. A database without the table sends nothing.
        Private Sub SendQueuedMail(tr As MySqlConnector.MySqlTransaction)
            Dim host = Configuration.ConfigurationManager.AppSettings("SMTP_Host")
            If String.IsNullOrEmpty(host) Then Exit Sub
            Dim mails As New List(Of Object())
            Try
                Using q As New MySqlConnector.MySqlCommand("SELECT MailID, Recipients, Subject, Body, BodyFormat FROM DBMail_Queue WHERE Sent = 0", _conn, tr)
                    Using r = q.ExecuteReader()
                        While r.Read()
                            Dim row(4) As Object
                            r.GetValues(row)
                            mails.Add(row)
                        End While
                    End Using
                End Using
            Catch ex As MySqlConnector.MySqlException
                Exit Sub
            End Try
            For Each m In mails
                Try
                    ' Claimed first, so that two requests do not send one mail twice.
                    Using u As New MySqlConnector.MySqlCommand("UPDATE DBMail_Queue SET Sent = 1, Date_Sent = NOW() WHERE MailID = @id AND Sent = 0", _conn, tr)
                        u.Parameters.AddWithValue("@id", m(0))
                        If u.ExecuteNonQuery() <> 1 Then Continue For
                    End Using
                    Dim port = CInt(If(Configuration.ConfigurationManager.AppSettings("SMTP_Port"), "25"))
                    Using smtp As New System.Net.Mail.SmtpClient(host, port),
                          msg As New System.Net.Mail.MailMessage(Configuration.ConfigurationManager.AppSettings("SMTP_Username"), CStr(m(1)).Replace(";", ","), CStr(m(2)), CStr(m(3)))
                        msg.IsBodyHtml = CStr(m(4)) = "HTML"
                        msg.BodyEncoding = Text.Encoding.UTF8
                        msg.SubjectEncoding = Text.Encoding.UTF8
                        smtp.Send(msg)
                    End Using
                Catch ex As Exception
                    Console.Error.WriteLine("DataAccess: DBMail_Queue " & CStr(m(0)) & ": " & ex.Message)
                End Try
            Next
        End Sub

    End Class

End Namespace
