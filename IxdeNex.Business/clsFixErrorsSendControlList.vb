''' <summary>
''' Keeps one record per Classe and Procedimento pair so repeated errors can be counted and reported
''' at most once an hour. AddError, under a lock, either adds a new record and returns it, or bumps
''' the count of the existing one and returns it only when its last report is over 60 minutes old.
''' Otherwise it returns Nothing, which tells the caller not to report.
''' </summary>
Public Class FixErrorsSendControl

    Public Property Procedimento As String
    Public Property Classe As String
    Public Property StartDate As DateTime
    Public Property LastSendDate As DateTime
    Public Property EventCount As Integer
    Public Property MsgExtra As New List(Of String)

    Public Sub New(Classe As String, Procedimento As String)
        StartDate = DateTime.UtcNow
        LastSendDate = StartDate
        Me.Classe = Classe.Trim.ToUpper
        Me.Procedimento = Procedimento.Trim.ToUpper
        EventCount = 1
    End Sub

    ''' <summary>
    ''' Unlike the two-argument constructor, this one accepts a Nothing Classe and leaves it unset.
    ''' </summary>
    Public Sub New(Classe As String, Procedimento As String, Optional MsgExtra As String = "")
        StartDate = DateTime.UtcNow
        LastSendDate = StartDate
        If Classe IsNot Nothing Then Me.Classe = Classe.Trim.ToUpper
        Me.Procedimento = Procedimento.Trim.ToUpper
        If Not String.IsNullOrEmpty(MsgExtra) Then Me.MsgExtra.Add(MsgExtra)
        EventCount = 1
    End Sub

End Class

Public Class FixErrorsSendControlList
    Inherits List(Of FixErrorsSendControl)

    Public SyncLockSendControl As New Object

    Public Function AddError(Classe As String, Procedimento As String, Optional MsgExtra As String = "") As FixErrorsSendControl

        SyncLock SyncLockSendControl

            Dim obj As FixErrorsSendControl = Nothing

            Try

                ' Uses the same trim and upper-case as the constructor so repeats match. A Nothing
                ' Classe matches an entry whose Classe was left unset.
                obj = (From e As FixErrorsSendControl In Me Where e.Classe = If(Classe, "").Trim.ToUpper AndAlso e.Procedimento = Procedimento.Trim.ToUpper Select e).FirstOrDefault

                If obj Is Nothing Then

                    obj = New FixErrorsSendControl(Classe, Procedimento, MsgExtra)

                    Add(obj)

                    Return obj

                Else

                    obj.EventCount += 1
                    If Not String.IsNullOrEmpty(MsgExtra) AndAlso obj.MsgExtra.Contains(MsgExtra) = False Then obj.MsgExtra.Add(MsgExtra)

                    ' Example: a record first reported at 10:00 returns Nothing for a repeat at
                    ' 10:30, then is returned at 11:05 with its accumulated EventCount and
                    ' LastSendDate moved to 11:05.
                    If obj.LastSendDate < DateAdd(DateInterval.Minute, -60, DateTime.UtcNow) AndAlso obj.EventCount > 1 Then
                        obj.LastSendDate = DateTime.UtcNow
                        Return obj
                    End If

                End If

            Catch ex As Exception
                ' DO NOTHING 
            End Try

            ' Reached for throttled repeats and whenever anything throws, such as a Nothing
            ' Procedimento.
            Return Nothing

        End SyncLock

    End Function

End Class
