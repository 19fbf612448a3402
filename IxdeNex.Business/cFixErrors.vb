' Records application errors and informational notices in three ways: a text block appended to a
' daily log file, an HTML email to the configured recipients, and shared events that a UI can
' handle. The constructors copy the app's version, path, prefix and name into shared properties,
' and every instance reads them when it builds text and file paths. The method-base overloads, the
' async overloads and EnviarInforme all pass their work to the string-based TrataErro. That method
' calls GetHTMLString for the email body and GravaLog for the file write. GravaLog takes a lock
' because the async overloads run on thread-pool threads.
Imports System.Drawing
Imports System.IO
Imports System.Text

Public Class cFixErrors
    ''' <summary>
    ''' Default mail sender used by both error and notice emails; the three-argument constructor
    ''' replaces it with a caller-supplied sender.
    ''' </summary>
    Public SendEmailFixErrors As New cSendEmail("smtp.gmail.com", 587, "noreply@mail.example", "<password>", True, True)

    ''' <summary>
    ''' Per-instance list that decides whether an error email goes out; when its AddError returns
    ''' Nothing the email is skipped, so repeat handling is kept separately by each instance.
    ''' </summary>
    Private FixErrors_SendControlList As New FixErrorsSendControlList
    Public ContagemErros As Integer = 0
    Public UltimosErros As New List(Of String)
    ''' <summary>
    ''' The components 40, 90, 139 are hex 28, 5A, 8B, the same #285A8B colour used for titles and
    ''' the border in GetHTMLString.
    ''' </summary>
    Public Shared StatusColor As Color = Color.FromArgb(40, 90, 139)

    Private MyComputer As New Devices.Computer
    ''' <summary>
    ''' Shared properties: a constructor on any instance overwrites them for all instances, and the
    ''' parameterless constructor leaves them as they were.
    ''' </summary>
    Public Shared Property Versao As String
    Public Shared Property AppPath As String
    Public Shared Property AppPrefix As String
    Public Shared Property ApplicationName As String
    Private _sendEmailsTo As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Joins the recipients with a trailing separator, for example a and b give "a;b;"; with no
    ''' recipients it returns an empty string.
    ''' </summary>
    Private ReadOnly Property SendEmailsTo As String
        Get
            Dim Result As String = String.Empty
            For Each e As String In _sendEmailsTo
                Result = Result & e & ";"
            Next
            Return Result
        End Get
    End Property

    Public Event DebuggingLog(Mensagem As String, Tipo As Integer)
    ''' <summary>
    ''' Shared events fire for errors and notices from every instance, and when raised from
    ''' TrataErroAsync their handlers run on a thread-pool thread.
    ''' </summary>
    Public Shared Event SendFixErrors()
    Public Shared Event SendFixMessage()

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the shared app data first, then registers the optional semicolon-separated recipient
    ''' list, which may be empty.
    ''' </summary>
    Public Sub New(app As cAPP, Optional AddEmailToSend As String = "")

        Versao = app.Versao
        AppPath = app.Path
        AppPrefix = app.AppPrefix
        ApplicationName = app.AppName

        Me.AddEmailToSend(AddEmailToSend)

    End Sub

    Public Sub New(app As cAPP, sendEmailSource As cSendEmail, addEmailToSend As String)

        Versao = app.Versao
        AppPath = app.Path
        AppPrefix = app.AppPrefix
        ApplicationName = app.AppName

        Me.SendEmailFixErrors = sendEmailSource
        Me.AddEmailToSend(addEmailToSend)

    End Sub

    ''' <summary>
    ''' Tratar Erro
    ''' </summary>
    ''' <param name="method">Classe e Rotina</param>
    ''' <param name="erro">Obejto Exception - Erro Class Libraly</param>
    ''' <param name="gravar">Gravar no LOG</param>
    ''' <param name="msgExtra">Informações Adicionais</param>
    ''' <param name="informe">Emviar um informe ao invés de erro</param>
    ''' <returns>Informe do erro formatado para exebir na WEB ou utilizar como Alert em ASPX</returns>
    Public Function TrataErro(method As RSMethodBase, Optional ByRef erro As Exception = Nothing, Optional gravar As Boolean = True, Optional msgExtra As String = "", Optional informe As Boolean = False, Optional codGarnevio As String = "XX") As String

        ' Passes on the exception by reference, so a Nothing argument comes back as the
        ' placeholder exception that the string overload creates.
        Return TrataErro(method.ClassName, method.MethodName, erro, gravar, msgExtra, informe, codGarnevio)

    End Function

    ''' <summary>
    ''' Tratar Erro Async
    ''' </summary>
    ''' <param name="method">Classe e Rotina</param>
    ''' <param name="erro">Obejto Exception - Erro Class Libraly</param>
    ''' <param name="gravar">Gravar no LOG</param>
    ''' <param name="msgExtra">Informações Adicionais</param>
    ''' <param name="informe">Emviar um informe ao invés de erro</param>
    Public Sub TrataErroAsync(method As RSMethodBase, Optional ByVal erro As Exception = Nothing, Optional gravar As Boolean = True, Optional msgExtra As String = "", Optional informe As Boolean = False, Optional codGarnevio As String = "XX")

        ' Fire-and-forget: the formatted result is discarded and the caller is not told when
        ' logging or emailing ends. Because erro is taken ByVal, the placeholder exception never
        ' reaches the caller.
        System.Threading.Tasks.Task.Run(Sub()
                                            TrataErro(method.ClassName, method.MethodName, erro, gravar, msgExtra, informe, codGarnevio)
                                        End Sub)

    End Sub

    ''' <summary>
    ''' Tratar Erro Async
    ''' </summary>
    ''' <param name="Classe">Classe</param>
    ''' <param name="Rotina">Rotina</param>
    ''' <param name="erro">Erro</param>
    ''' <param name="Gravar">Gravar no LOG</param>
    ''' <param name="MsgExtra">Informações Adicionais</param>
    ''' <param name="Informe">Emviar um informe ao invés de erro</param>
    Public Sub TrataErroAsync(Classe As String, Rotina As String, Optional ByVal erro As Exception = Nothing, Optional Gravar As Boolean = True, Optional MsgExtra As String = "", Optional Informe As Boolean = False, Optional CodGarnevio As String = "XX")

        System.Threading.Tasks.Task.Run(Sub()
                                            TrataErro(Classe, Rotina, erro, Gravar, MsgExtra, Informe, CodGarnevio)
                                        End Sub)

    End Sub

    ''' <summary>
    ''' Tratar Erro
    ''' </summary>
    ''' <param name="Classe">Classe</param>
    ''' <param name="Rotina">Rotina</param>
    ''' <param name="Erro">Erro</param>
    ''' <param name="Gravar">Gravar</param>
    ''' <param name="MsgExtra">Mensagens Extras</param>
    ''' <param name="Informe">Informe</param>
    Public Function TrataErro(Classe As String, Rotina As String, Optional ByRef Erro As Exception = Nothing, Optional Gravar As Boolean = True, Optional MsgExtra As String = "", Optional Informe As Boolean = False, Optional CodGarnevio As String = "XX") As String

        ' Normalizes Nothing inputs so the concatenations below and the version suffix always have
        ' values.
        If Classe Is Nothing Then Classe = ""
        If CodGarnevio Is Nothing Then CodGarnevio = "XX"

        ' While the app is restarting or closing, nothing is logged, mailed or raised; only a
        ' status text is returned.
        If Common.App.Restarting Then
            Return "Reiniciando o sistema..."
        ElseIf Common.App.Closing Then
            Return "Finalizando o sistema..."
        Else

            Dim sb As New StringBuilder
            Dim sbtxt As New StringBuilder
            ' A missing exception gets a placeholder whose message is "Classe - Rotina", so the
            ' description line and email always have text. Because Erro is ByRef, the caller's
            ' variable receives this object.
            If Erro Is Nothing Then Erro = New Exception(Classe & " - " & Rotina)
            Dim Linha As Integer = Common.GetErrorLine(Erro)

            Try

                ' Uses the local date with unpadded parts, so month 3 and day 7 end in "_3_7.log".
                ' With no prefix the name starts directly with the year.
                Dim nome_arquivo_log As String = String.Format("{0}{1}_{2}_{3}.log", IIf(String.IsNullOrEmpty(AppPrefix), "", AppPrefix & "_"), Date.Today.Year, Date.Today.Month, Date.Today.Day)
                ' Timestamp is UTC and formatted with the current culture. It is written into the
                ' text block through the ##DT## placeholder and passed to the email as is.
                Dim sDate As String = DateTime.UtcNow.ToString
                ' With Versao "V" and the default code this gives " [V] (XX)"; with an empty
                ' Versao it is just "(XX)".
                Dim Version As String = IIf(String.IsNullOrEmpty(Versao), "", " [" & Versao & "] ") & "(" & CodGarnevio & ")"
                sb.AppendLine("##DT##" & Version)
                sb.AppendLine("Classe: " & Classe)
                sb.AppendLine("Rotina: " & Rotina)
                If Linha > 0 Then
                    sb.AppendLine("Linha: " & Linha)
                End If
                ' For a notice, MsgExtra is the message body itself, so it is not repeated later
                ' as a separate extra line.
                If Informe = False Then
                    sb.AppendLine("Descricao: " & Erro.Message)
                Else
                    sb.AppendLine("Informe: " & MsgExtra)
                End If
                ' The text log takes the host name from DNS, while the email uses
                ' Common.App.HostName and HostIP, so the two can differ.
                sb.AppendLine("Host: " & System.Net.Dns.GetHostName())
                If Informe = False Then
                    If MsgExtra.Length > 0 Then
                        sb.AppendLine("Msg Extra: " & MsgExtra)
                    End If
                End If
                sbtxt.AppendLine("------------------------------------------------------------------------------------------------- ")
                sbtxt.AppendLine(sb.ToString.Replace("##DT##", sDate))
                sbtxt.AppendLine("------------------------------------------------------------------------------------------------- ")

                If Informe = False Then
                    ' AddError receives this occurrence. The control it returns supplies the
                    ' occurrence count for the subject, and its accumulated extra messages go in
                    ' the email in place of the single MsgExtra.
                    Dim sendC As FixErrorsSendControl = FixErrors_SendControlList.AddError(Classe, Rotina, MsgExtra)
                    If sendC IsNot Nothing Then
                        SendEmailFixErrors.SendEmail(
                             ApplicationName & " - LOG de Erros " & Version & IIf(sendC.EventCount > 1, " (" & sendC.EventCount & " Ocorrências)", ""),
                            GetHTMLString(Versao,
                                          sDate,
                                          Classe,
                                          Rotina,
                                          Linha,
                                          Erro.Message,
                                          sendC.MsgExtra,
                                          False,
                                          CodGarnevio),
                            Modulo.SendEmailsDebug,
                            True,
                            Nothing,
                            SendEmailsTo,
                            Nothing
                            )
                        ' Clears the accumulated extras once they are mailed, so a later email for
                        ' the same control lists only newer messages.
                        sendC.MsgExtra.Clear()
                    End If
                Else
                    SendEmailFixErrors.SendEmail(
                             ApplicationName & " - Informe " & Version,
                            GetHTMLString(Versao,
                                          sDate,
                                          Classe,
                                          Rotina,
                                          0,
                                          MsgExtra,
                                          New List(Of String),
                                          True,
                                          CodGarnevio),
                            Modulo.SendEmailsDebug,
                            True,
                            Nothing,
                            SendEmailsTo,
                            Nothing
                            )
                End If

                ' The file write happens only when AppPath is set and Gravar is True; the email
                ' and events do not depend on this.
                If AppPath IsNot Nothing AndAlso Gravar Then
                    GravaLog(sbtxt.ToString, AppPath & "\LOG\" & nome_arquivo_log)
                End If

                ' The list is cleared once it holds more than five entries.
                If UltimosErros.Count > 5 Then UltimosErros.Clear()

            Catch ex As Exception
                'Erro dentro do Erro
                'Não pode informar ao usuário porque pode entrar em loop
            End Try

            'Aciona o FixErrorVisual que vai informar ao usuário qual o erro 
            If Informe = False Then
                ' Raised after the Try block, so handlers are notified even when formatting,
                ' mailing or writing failed. The returned text may then be partial.
                RaiseEvent SendFixErrors()
            Else
                RaiseEvent SendFixMessage()
            End If

            Return sbtxt.ToString

        End If

    End Function

    ''' <summary>
    '''   Envia informe ao usuário
    ''' </summary>
    Public Sub EnviarInforme(Mensagem As String, Classe As String, Rotina As String, Optional Gravar As Boolean = True)

        ' A notice is a TrataErro call with no exception and Informe True, so it goes through the
        ' same logging and mailing path but raises SendFixMessage.
        TrataErro(Classe, Rotina, Nothing, Gravar:=Gravar, MsgExtra:=Mensagem, Informe:=True)

    End Sub

    ''' <summary>
    ''' Builds a standalone HTML page as a two-column table. The title and header use the same
    ''' version suffix as TrataErro, and each MSGExtra entry becomes its own "Msg Extra" row.
    ''' </summary>
    Public Function GetHTMLString(Versao As String, Data As String, Classe As String, Rotina As String, Linha As Integer, Descricao As String, MSGExtra As List(Of String), Optional Informe As Boolean = False, Optional CodGarnevio As String = "XX") As String

        Dim Sb As New StringBuilder
        Dim Version As String = IIf(String.IsNullOrEmpty(Versao), "", " [" & Versao & "] ") & "(" & CodGarnevio & ")"
        Try

            Sb.AppendLine("<!DOCTYPE html>")
            Sb.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
            Sb.AppendLine("<head>")
            Sb.AppendLine("<title>" & Version & "</title>")
            Sb.AppendLine("<style type=""text/css"">")
            Sb.AppendLine("    .Title {")
            Sb.AppendLine("        font-weight: bold;")
            Sb.AppendLine("        color: #285A8B;")
            Sb.AppendLine("    }")
            Sb.AppendLine("    .Data {")
            Sb.AppendLine("        padding-left: 10px;")
            Sb.AppendLine("    }")
            Sb.AppendLine("</style>")
            Sb.AppendLine("</head>")
            Sb.AppendLine("<body>")
            Sb.AppendLine("<div style=""position: absolute; width: 90%; height: auto; font-family: Verdana; background-color: #FFFFFF; border-style: solid; border-color: #285A8B;"">")
            Sb.AppendLine("    <div style=""position: relative; width: 100%; height: 40px; background-color: #EDEDED; "">")
            If Informe = False Then
                Sb.AppendLine("        <span style=""position:relative; left:20px; top: 8px; font-size: large;"">" & ApplicationName & " - LOG de Erros  " & Version & "</span>")
            Else
                Sb.AppendLine("        <span style=""position:relative; left:20px; top: 8px; font-size: large;"">" & ApplicationName & " - Informe  " & Version & "</span>")
            End If

            Sb.AppendLine("    </div>")
            Sb.AppendLine("    <div style=""position:relative; margin:10px; width:100%; height:auto"">")
            Sb.AppendLine("        <table>")
            Sb.AppendLine("            <tr>")
            Sb.AppendLine("                <td><span class=""Title"">Data:</span></td>")
            Sb.AppendLine("                <td><span class=""Data"">" & Data & "</span></td>")
            Sb.AppendLine("            </tr>")
            Sb.AppendLine("            <tr>")
            Sb.AppendLine("                <td><span class=""Title"">Classe:</span></td>")
            Sb.AppendLine("                <td><span class=""Data"">" & Classe & "</span></td>")
            Sb.AppendLine("            </tr>")
            Sb.AppendLine("            <tr>")
            Sb.AppendLine("                <td><span class=""Title"">Rotina:</span></td>")
            Sb.AppendLine("                <td><span class=""Data"">" & Rotina & "</span></td>")
            Sb.AppendLine("            </tr>")
            ' A line of 0 or less leaves out the row; notices always pass 0.
            If Linha > 0 Then
                Sb.AppendLine("            <tr>")
                Sb.AppendLine("                <td><span class=""Title"">Linha:</span></td>")
                Sb.AppendLine("                <td><span class=""Data"">" & Linha & "</span></td>")
                Sb.AppendLine("            </tr>")
            End If
            ' Host and IP rows appear only when the app has a host name; the IP is shown without a
            ' check of its own.
            If Not String.IsNullOrEmpty(Common.App.HostName) Then
                Sb.AppendLine("            <tr>")
                Sb.AppendLine("                <td><span class=""Host"">Host:</span></td>")
                Sb.AppendLine("                <td><span class=""Data"">" & Common.App.HostName & "</span></td>")
                Sb.AppendLine("            </tr>")
                Sb.AppendLine("            <tr>")
                Sb.AppendLine("                <td><span class=""Host"">Host (IP):</span></td>")
                Sb.AppendLine("                <td><span class=""Data"">" & Common.App.HostIP & "</span></td>")
                Sb.AppendLine("            </tr>")
            End If
            Sb.AppendLine("            <tr>")
            Sb.AppendLine("                <td><span class=""Title"">Descrição:</span></td>")
            Sb.AppendLine("                <td><span class=""Data"">" & Descricao & "</span></td>")
            Sb.AppendLine("            </tr>")
            If MSGExtra.Count > 0 Then
                For Each extra As String In MSGExtra
                    Sb.AppendLine("            <tr>")
                    Sb.AppendLine("                <td><span class=""Title"">Msg Extra:</span></td>")
                    Sb.AppendLine("                <td><span class=""Data"">" & extra & "</span></td>")
                    Sb.AppendLine("            </tr>")
                Next
            End If
            Sb.AppendLine("        </table>")
            Sb.AppendLine("    </div>")
            Sb.AppendLine("</div>")
            Sb.AppendLine("</body>")
            Sb.AppendLine("</html>")

        Catch ex As Exception
            'Erro dentro do Erro
            'We have a problem!
        End Try

        ' Returns whatever was built, so an exception in the Try block gives a truncated page
        ' rather than an error.
        Return Sb.ToString

    End Function

    ''' <summary>
    ''' Lock object shared by all GravaLog calls on this instance, so concurrent calls do not
    ''' interleave or clash when opening the same file.
    ''' </summary>
    Private SyncGravaLog As Object = New Object

    ''' <summary>
    ''' Grava o log, sTxt (String) é o texto a ser gravado, nArq (String) é o nome do arquivo de log
    ''' </summary>
    Public Sub GravaLog(ByVal sTxt As String, Optional ByVal nArq As String = "")

        SyncLock SyncGravaLog
            ' Default name uses UTC with day first, unlike the local year-first name that
            ' TrataErro passes. It is computed even when nArq is supplied.
            Dim Arquivo As String = String.Format("{0}\LOG\LOG_{1}_{2}_{3}.txt", AppPath, Date.UtcNow.Day, Date.UtcNow.Month, Date.UtcNow.Year)
            Try
                If nArq = "" Then
                    nArq = Arquivo
                End If
                ' Appends, and creates the file if it does not exist; Using closes the stream
                ' before the lock is released.
                Using strm As StreamWriter = New StreamWriter(nArq, True)
                    strm.WriteLine(sTxt)
                End Using
                ' The debug event is raised only after a write succeeds on the first try, never
                ' after a write done on the retry path.
                If DebugMode Then
                    RaiseEvent DebuggingLog(sTxt, 19)
                End If
            Catch ex As IO.IOException
                ' A missing folder surfaces as an IOException (DirectoryNotFoundException derives
                ' from it), so the folder is created and the write is tried once more. If that
                ' second try fails, the failure is ignored.
                If Not Directory.Exists(AppPath & "\LOG\") Then
                    Directory.CreateDirectory(AppPath & "\LOG\")
                End If
                Try
                    If nArq = "" Then
                        nArq = Arquivo
                    End If
                    Dim strm As StreamWriter = New StreamWriter(nArq, True)
                    strm.WriteLine(sTxt)
                    strm.Close()
                Catch exx As Exception

                End Try
            End Try
        End SyncLock

    End Sub

    Public Sub CleanLogFolder()
        Try

            If Directory.Exists(AppPath & "\LOG\") Then
                ' Removes the whole LOG folder to the recycle bin; the next GravaLog recreates it
                ' through its IOException path. Any failure is ignored.
                MyComputer.FileSystem.DeleteDirectory(AppPath & "\LOG\", FileIO.DeleteDirectoryOption.DeleteAllContents, FileIO.RecycleOption.SendToRecycleBin)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When True, each successful log write is echoed through DebuggingLog.
    ''' </summary>
    Public DebugMode As Boolean = False

    Public Sub AddEmailToSend(email As String)

        Try
            ' Entries are trimmed, and blanks and duplicates are dropped, so " a; ;a;b" adds only
            ' a and b. A Nothing argument makes Split throw, the catch ignores it, and the list
            ' stays unchanged.
            For Each eX As String In email.Split(";")
                If Not String.IsNullOrEmpty(eX.Trim) AndAlso Not _sendEmailsTo.Contains(eX.Trim) Then
                    _sendEmailsTo.Add(eX.Trim)
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

End Class
