Public Class ReSendRecoveryEmail
    Private _CodGarnevio As String
    Public Property CodGarnevio() As String
        Get
            Return _CodGarnevio
        End Get
        Set(value As String)
            _CodGarnevio = value
        End Set
    End Property
    Private _Email As String
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(value As String)
            _Email = value
        End Set
    End Property
    Private _Ativo As Boolean
    Public Property Ativo() As Boolean
        Get
            Return _Ativo
        End Get
        Set(value As Boolean)
            _Ativo = value
        End Set
    End Property

    ''' <summary>
    ''' Ativo is True only for exactly 1; any other number gives False.
    ''' </summary>
    Public Sub New(ByVal CodGarnevio As String, Ativo As Integer, Email As String)
        Me.CodGarnevio = CodGarnevio
        Me.Email = Email
        Me.Ativo = Ativo = 1
    End Sub

End Class

Public Class ReSendRecoveryEmailList
    Inherits System.Collections.Generic.List(Of ReSendRecoveryEmail)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Parses entries separated by "|" with fields code,active,email. For example, "AB,1,mail"
    ''' gives CodGarnevio AB and Ativo True. Entries with fewer than three fields or a
    ''' non-numeric active value are skipped. Extra fields are ignored, and nothing is trimmed.
    ''' A Nothing input leaves the list empty.
    ''' </summary>
    Public Sub New(ByVal ReSendRecoveryEmail As String)
        Try
            Dim ReSendRecoveryEmailArray = ReSendRecoveryEmail.Split("|")
            For Each i In ReSendRecoveryEmailArray
                Try
                    Me.Add(New ReSendRecoveryEmail(i.Split(",")(0), i.Split(",")(1), i.Split(",")(2)))
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Matches CodGarnevio case-insensitively and returns the first entry added. Returns
    ''' Nothing when nothing matches or when the argument is Nothing.
    ''' </summary>
    Public Function GetReSendRecoveryEmail(CodGarnevio As String) As ReSendRecoveryEmail
        Dim ReSendRecoveryEmail As ReSendRecoveryEmail = Nothing
        Try
            ReSendRecoveryEmail = (From el In Me
                                 Where el.CodGarnevio.ToUpper() = CodGarnevio.ToUpper()
                             ).FirstOrDefault
        Catch ex As Exception
        End Try
        Return ReSendRecoveryEmail
    End Function

End Class
