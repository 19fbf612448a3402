Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Shared helpers of the service: the application info (App), the error handler (FixErrors) and
''' the log writer. Most members are Shared; callers also create an instance for ConvertStateToSmall
''' and GetEmailFromTemp.
''' </summary>
Public Class Common

    ''' <summary>
    ''' Application info. Name and prefix "IxdeNex"; version, host name and host IP come from this
    ''' assembly and this machine.
    ''' </summary>
    Public Shared App As cAPP = CreateApp()

    Private Shared Function CreateApp() As cAPP
        Dim a As New cAPP
        a.SetAppInfo("IxdeNex", "IxdeNex", GetType(Common).Assembly)
        Return a
    End Function

    ''' <summary>
    ''' Error handler. TrataErroAsync hands the report to one shared cFixErrors, which writes its
    ''' log and mails Modulo.SendEmailsDebug through the mail settings of Modulo.
    ''' </summary>
    Public Class FixErrors

        Private Shared ReadOnly Instance As New cFixErrors(Common.App, Modulo.MailSender, "")

        Public Shared Sub TrataErroAsync(Classe As String, Rotina As String, Optional ByVal erro As Exception = Nothing, Optional Gravar As Boolean = True, Optional MsgExtra As String = "", Optional Informe As Boolean = False, Optional CodGarnevio As String = "XX")
            Instance.TrataErroAsync(Classe, Rotina, erro, Gravar, MsgExtra, Informe, CodGarnevio)
        End Sub

    End Class

    ''' <summary>
    ''' Line number of the first stack frame of ex that has one (needs the .pdb); 0 when none.
    ''' </summary>
    Public Shared Function GetErrorLine(ex As Exception) As Integer
        Try
            Dim st As New StackTrace(ex, True)
            For Each frame As StackFrame In st.GetFrames()
                If frame.GetFileLineNumber() > 0 Then Return frame.GetFileLineNumber()
            Next
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' First IPv4 address of this host that is not a loopback address; the loopback address when
    ''' the host has no other.
    ''' </summary>
    Public Shared Function GetIPv4Address() As IPAddress
        Dim addresses = Dns.GetHostAddresses(Dns.GetHostName()).Where(Function(a) a.AddressFamily = AddressFamily.InterNetwork).ToList()
        Dim address = addresses.FirstOrDefault(Function(a) Not IPAddress.IsLoopback(a))
        If address Is Nothing Then address = IPAddress.Loopback
        Return address
    End Function

    ''' <summary>
    ''' Writes "date | rotina | texto" to the log (see Modulo.GravaLog).
    ''' </summary>
    Public Shared Sub GravaLog(rotina As String, texto As String)
        Modulo.GravaLog(rotina, texto)
    End Sub

    ''' <summary>
    ''' Brazilian state name to its two-letter code ("São Paulo" or "sao paulo" gives "SP"). A
    ''' two-letter value comes back in upper case; an unknown name comes back unchanged.
    ''' </summary>
    Public Function ConvertStateToSmall(state As String) As String
        If String.IsNullOrEmpty(state) Then Return state
        Dim key As String = RemoveAccents(state.Trim).ToUpperInvariant()
        If key.Length = 2 Then Return key
        Select Case key
            Case "ACRE" : Return "AC"
            Case "ALAGOAS" : Return "AL"
            Case "AMAPA" : Return "AP"
            Case "AMAZONAS" : Return "AM"
            Case "BAHIA" : Return "BA"
            Case "CEARA" : Return "CE"
            Case "DISTRITO FEDERAL" : Return "DF"
            Case "ESPIRITO SANTO" : Return "ES"
            Case "GOIAS" : Return "GO"
            Case "MARANHAO" : Return "MA"
            Case "MATO GROSSO" : Return "MT"
            Case "MATO GROSSO DO SUL" : Return "MS"
            Case "MINAS GERAIS" : Return "MG"
            Case "PARA" : Return "PA"
            Case "PARAIBA" : Return "PB"
            Case "PARANA" : Return "PR"
            Case "PERNAMBUCO" : Return "PE"
            Case "PIAUI" : Return "PI"
            Case "RIO DE JANEIRO" : Return "RJ"
            Case "RIO GRANDE DO NORTE" : Return "RN"
            Case "RIO GRANDE DO SUL" : Return "RS"
            Case "RONDONIA" : Return "RO"
            Case "RORAIMA" : Return "RR"
            Case "SANTA CATARINA" : Return "SC"
            Case "SAO PAULO" : Return "SP"
            Case "SERGIPE" : Return "SE"
            Case "TOCANTINS" : Return "TO"
        End Select
        Return state
    End Function

    Private Shared Function RemoveAccents(text As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In text.Normalize(System.Text.NormalizationForm.FormD)
            If Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> Globalization.UnicodeCategory.NonSpacingMark Then sb.Append(c)
        Next
        Return sb.ToString.Normalize(System.Text.NormalizationForm.FormC)
    End Function

End Class
