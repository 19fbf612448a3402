' Sends email through the Gmail API on behalf of a delegated user. The constructor loads a Google
' credential from the file named by TokenStore, restricts it to the Gmail send scope, binds it to
' Username and creates the GmailService; Loaded turns True only if all of that succeeds. SendEmail
' builds a MimeKit message from semicolon-separated address lists, the body and attachments, then
' sends it inline through SendMime or queues SendMimeThread on the thread pool. SendMime
' serialises the message, base64url-encodes it into a Gmail Message.Raw and sends it as "me".
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Gmail.v1
Imports Google.Apis.Gmail.v1.Data
Imports Google.Apis.Services
Imports MimeKit
Imports System.IO
Imports System.Threading
Imports System.Net.Mail

Public Class RSGmailOAuth
#Region " Propriedades "
    ''' <summary>
    ''' Only the send scope is requested, so the credential can send mail but not read it.
    ''' </summary>
    Private Shared ReadOnly Scopes As String() = {GmailService.Scope.GmailSend}
    Public Property ApplicationName As String
    Public Property ClientId As String
    Public Property ClientSecret As String
    Public Property TokenStore As String
    Public Property Username As String
    ''' <summary>
    ''' Assigned only by the full constructor; after the parameterless one it stays Nothing, and
    ''' SendMime then hits an exception and returns False.
    ''' </summary>
    Private ReadOnly service As GmailService
    Public Loaded As Boolean
#End Region

#Region " Construtor "
    Public Sub New()
    End Sub

    Public Sub New(applicationName As String, clientId As String, clientSecret As String, tokenStore As String, username As String)
        Me.ApplicationName = applicationName
        Me.ClientId = clientId
        Me.ClientSecret = clientSecret
        Me.TokenStore = tokenStore
        Me.Username = username
        Try
            ' Garante conexão TLS 1.2
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim credential = GoogleCredential.FromFile(Me.TokenStore) _
                                             .CreateScoped(Scopes) _
                                             .CreateWithUser(Me.Username)
            Me.service = New GmailService(New BaseClientService.Initializer() With {.HttpClientInitializer = credential, .ApplicationName = applicationName})
            ' On any failure Loaded stays False, service stays Nothing and no exception reaches
            ' the caller.
            Me.Loaded = True
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Public Methods "
    Public Function SendEmail(Assunto As String, Mensagem As String, Destinatario As String,
                              Optional HtmlBody As Boolean = True, Optional Bcc As String = Nothing,
                              Optional MailAdicional As String = Nothing, Optional Anexo As ArrayList = Nothing,
                              Optional attachments As System.Net.Mail.AttachmentCollection = Nothing, Optional [async] As Boolean = True,
                              Optional sendWithFrom As Boolean = False) As Boolean
        Try
            Dim mime As New MimeKit.MimeMessage()
            ' The sender shows ApplicationName as the display name and Username as the address.
            mime.From.Add(New MimeKit.MailboxAddress(Me.ApplicationName, Me.Username))

            ' The first entry is parsed without a blank check, so ";a@x" or a null Destinatario
            ' throws and SendEmail returns False; "a@x; b@y;" yields a@x and b@y, the trailing
            ' blank being skipped.
            Dim dest As String() = Destinatario.Split(";")
            ' Destinatário
            mime.To.Add(MimeKit.MailboxAddress.Parse(dest(0).Trim))
            If dest.Length > 1 Then
                For x As Integer = 1 To dest.Length - 1
                    If Not String.IsNullOrWhiteSpace(dest(x)) Then
                        mime.To.Add(MimeKit.MailboxAddress.Parse(dest(x).Trim))
                    End If
                Next
            End If

            ' Email Adicional
            If Not String.IsNullOrEmpty(MailAdicional) Then
                ' These extra addresses are added to To, not to Cc.
                Dim aux As String() = MailAdicional.Split(";")
                For Each _mail In aux
                    If Not String.IsNullOrWhiteSpace(_mail) Then
                        mime.To.Add(MimeKit.MailboxAddress.Parse(_mail.Trim))
                    End If
                Next
            End If

            ' Copia Oculta
            If Not String.IsNullOrEmpty(Bcc) Then
                Dim copyC As String() = Bcc.Split(";")
                For Each copy In copyC
                    If Not String.IsNullOrWhiteSpace(copy) Then
                        mime.Bcc.Add(MimeKit.MailboxAddress.Parse(copy.Trim))
                    End If
                Next
            End If

            ' Assunto
            mime.Subject = Assunto

            ' Corpo
            Dim bodyBuilder = New BodyBuilder()
            ' Only one of the two bodies is set, so the message is either HTML or plain text.
            If HtmlBody Then bodyBuilder.HtmlBody = Mensagem Else bodyBuilder.TextBody = Mensagem


            ' Anexos
            If Anexo IsNot Nothing Then
                For Each item In Anexo
                    Dim fn As String = item.ToString
                    ' Each item is turned into a path with ToString; paths that don't exist are
                    ' skipped without error.
                    If File.Exists(fn) Then
                        bodyBuilder.Attachments.Add(fn)
                    End If
                Next
            End If
            If attachments IsNot Nothing Then
                For Each item In attachments
                    ' The stream is rewound in case it was read before, and the Using disposes the
                    ' caller's attachment stream once it has been added.
                    Using ms As System.IO.Stream = item.ContentStream
                        ms.Position = 0
                        bodyBuilder.Attachments.Add(item.Name, ms)
                    End Using
                Next
            End If

            ' Finaliza Mensagem
            mime.Body = bodyBuilder.ToMessageBody()

            ' Envia Mensagem
            If [async] Then
                ' True here means only that the message was built and queued; the background send
                ' result is discarded.
                ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf SendMimeThread), mime)
                Return True
            Else
                Return SendMime(mime)
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region " Private Methods "
    Private Sub SendMimeThread(state As Object)
        ' The state is the MimeMessage queued by SendEmail.
        Dim mime As MimeKit.MimeMessage = DirectCast(state, MimeKit.MimeMessage)
        SendMime(mime)
    End Sub

    Private Function SendMime(mime As MimeKit.MimeMessage) As Boolean
        Try
            Dim TempMessage As Message
            Using ms As New MemoryStream()
                mime.WriteTo(ms)
                ' Gmail's Raw field takes base64url without padding: "+" becomes "-", "/" becomes
                ' "_" and "=" is dropped, so "ab+/==" becomes "ab-_".
                Dim rawString As String = System.Convert.ToBase64String(ms.ToArray()).Replace("+", "-").Replace("/", "_").Replace("=", "")
                TempMessage = New Message With {
                    .Raw = rawString
                }
                ' "me" is the authenticated user, here the delegated Username; Execute blocks
                ' until the API replies.
                service.Users.Messages.Send(TempMessage, "me").Execute()
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, including network errors or a Nothing service, is reported only as
            ' False.
            Return False
        End Try
    End Function

#End Region

End Class
