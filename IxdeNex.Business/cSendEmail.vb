''' <summary>
''' Builds an email and sends it over SMTP on a thread-pool thread, unless sending is switched off
''' globally or RSGmailAuth is loaded, in which case it returns early or hands the message to
''' RSGmailAuth. The constructors and SetSendEmail set the server settings, and SendEmail builds the
''' MailMessage and queues SendEmailTHD, which opens the SmtpClient, sends and disposes the message.
''' The settings are read when the worker runs, so changing them after SendEmail returns can affect
''' a message still in the queue.
''' </summary>
Public Class cSendEmail

    Private Property Host As String
    Private Property Port As Integer
    Private Property Username As String
    Private Property Password As String
    Private Property SSL As Boolean
    Private Property UseDefaultCredentials As Boolean
    Public Property Timeout As Integer

    ''' <summary>
    ''' Shared across all instances; when True, SendEmail returns True without building or sending
    ''' anything.
    ''' </summary>
    Public Shared Property NoSendEmail As Boolean

    Public Sub New()
        Me.Host = "smtp.gmail.com"
        Me.Port = 587
        Me.Username = "noreply@mail.example"
        Me.Password = "<SMTP_PASSWORD>"
        Me.SSL = True
        Me.UseDefaultCredentials = True
        ' SmtpClient.Timeout is in milliseconds, so 100000000 is about 27.8 hours.
        Me.Timeout = 100000000
    End Sub

    ''' <summary>
    ''' Defaults are set first and then every server setting is replaced by the arguments, so only
    ''' Timeout keeps its default.
    ''' </summary>
    Public Sub New(Host As String, Port As Integer, Username As String, Password As String, SSL As Boolean, UseDefaultCredentials As Boolean)
        Me.Host = "smtp.gmail.com"
        Me.Port = 587
        Me.Username = "noreply@mail.example"
        Me.Password = "<SMTP_PASSWORD>"
        Me.SSL = True
        Me.UseDefaultCredentials = True
        Me.Timeout = 100000000
        Me.Host = Host
        Me.Port = Port
        Me.Username = Username
        Me.Password = Password
        Me.SSL = SSL
        Me.UseDefaultCredentials = UseDefaultCredentials
    End Sub

    Public Sub SetSendEmail(Host As String, Port As Integer, Username As String, Password As String, SSL As Boolean, UseDefaultCredentials As Boolean)
        Me.Host = Host
        Me.Port = Port
        Me.Username = Username
        Me.Password = Password
        Me.SSL = SSL
        Me.UseDefaultCredentials = UseDefaultCredentials
    End Sub

    Public Function SendEmail(Assunto As String, Mensagem As String, Destinatario As String, HtmlBody As Boolean, Optional Bcc As String = Nothing, Optional MailAdicional As String = Nothing, Optional Anexo As ArrayList = Nothing) As Boolean

        If NoSendEmail = True Then Return True

        ' Retour rsGmail quand config√© 
        If RSGmailAuth.Loaded Then Return RSGmailAuth.SendEmail(Assunto, Mensagem, Destinatario, HtmlBody, Bcc, MailAdicional, Anexo, Nothing, True, False)

        Dim oEmail As System.Net.Mail.MailMessage = Nothing

        Try

            ' The sender address is Username and its display name is the subject text.
            oEmail = New System.Net.Mail.MailMessage() With {.From = New System.Net.Mail.MailAddress(Username, Assunto)}
            oEmail.To.Add(Destinatario)

            If MailAdicional IsNot Nothing Then
                ' Extra addresses are separated by ";"; empty pieces, such as one after a trailing
                ' ";", are skipped, and a malformed address throws into the Catch so the method
                ' returns False.
                Dim aryEmails As String() = Split(MailAdicional, ";")

                For i As Integer = 0 To aryEmails.Length - 1

                    If Not String.IsNullOrEmpty(aryEmails(i)) Then
                        oEmail.To.Add(aryEmails(i))
                    End If

                Next

            End If

            If Bcc IsNot Nothing Then

                Dim aryEmails As String() = Split(Bcc, ";")

                For i As Integer = 0 To aryEmails.Length - 1

                    If Not String.IsNullOrEmpty(aryEmails(i)) Then
                        oEmail.Bcc.Add(aryEmails(i))
                    End If

                Next

            End If

            oEmail.Priority = System.Net.Mail.MailPriority.High
            oEmail.IsBodyHtml = HtmlBody

            If Not IsNothing(Anexo) Then
                For i As Integer = 0 To Anexo.Count - 1
                    If Not String.IsNullOrEmpty(Anexo(i).ToString) Then
                        oEmail.Attachments.Add(New System.Net.Mail.Attachment(Anexo(i).ToString()))
                    End If
                Next
            End If

            oEmail.Subject = Assunto
            oEmail.Body = Mensagem
            oEmail.SubjectEncoding = System.Text.Encoding.UTF8
            oEmail.BodyEncoding = System.Text.Encoding.UTF8

            ' Define a thread para envi√°-lo
            System.Threading.ThreadPool.QueueUserWorkItem(AddressOf SendEmailTHD, oEmail)

            ' True means the message was queued, not delivered; send failures on the worker are
            ' not reported back.
            Return True

        Catch ex As Exception
            ' The message is disposed here only when it never reached the queue; once queued,
            ' SendEmailTHD owns and disposes it.
            If oEmail IsNot Nothing Then oEmail.Dispose()
            Return False
        End Try

    End Function

    Private Sub SendEmailTHD(oEmail As System.Net.Mail.MailMessage)

        Try

            Using mySmtpClient As New System.Net.Mail.SmtpClient(Host, Port)

                mySmtpClient.EnableSsl = SSL
                mySmtpClient.UseDefaultCredentials = UseDefaultCredentials
                mySmtpClient.Credentials = New System.Net.NetworkCredential(Username, Password)
                mySmtpClient.Timeout = Timeout

                mySmtpClient.Send(oEmail)
            End Using

        Catch ex As Exception

        Finally
            oEmail.Dispose()
        End Try

    End Sub

End Class
