' Holds small business records used across the program: cMotivoCancelamento with an id, a
' description and a priority, and cMessageLanguage, a message keyed by source class, source code,
' code id and language. cMessageLanguageList stores those messages and looks them up by key. Each
' AddMessage asks a GetMessage overload first and adds only when that returns Nothing.
' cStringToDouble turns text in either dot or comma decimal form into a Double and records whether
' it parsed.
Imports System.Runtime.Serialization

<DataContract()>
Public Class cMotivoCancelamento
    <DataMember()>
    Public Property id As Integer
    <DataMember()>
    Public Property descricao As String
    ''' <summary>
    ''' A plain field without DataMember, so DataContract serialization carries id and descricao but
    ''' leaves the priority out.
    ''' </summary>
    Public Prioridade As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Descricao As String, ByVal Prioridade As Integer)
        Me.id = Id
        Me.descricao = Descricao
        Me.Prioridade = Prioridade
    End Sub

End Class
Public Class cMessageLanguage
    Public Enum MessageLanguageEnum
        pt_br
        en_us
        es_co
        ''' <summary>
        ''' These aliases reuse the values 0, 1 and 2, so Message_English and en_us are the same
        ''' value.
        ''' </summary>
        Message_Portugues = pt_br
        Message_English = en_us
        Message_Spanish = es_co
    End Enum

    Public Property Language As MessageLanguageEnum
    Public Property Message As String
    Public Property SourceCode As Integer
    Public Property SourceCodeId As Integer
    Public Property SourceClass As String
    Public Sub New()
    End Sub
    Public Sub New(ByVal SourceClass As String, ByVal SourceCode As Integer, ByVal SourceCodeId As Integer, ByVal Message As String, ByVal Language As MessageLanguageEnum)
        Me.SourceClass = SourceClass
        Me.SourceCode = SourceCode
        Me.Message = Message
        Me.Language = Language
        Me.SourceCodeId = SourceCodeId
    End Sub

End Class

Public Class cMessageLanguageList
    Inherits List(Of cMessageLanguage)

    'Método para adicionar a mensagem na lista
    Public Sub AddMessage(ByVal SourceClass As String, ByVal SourceCode As Integer, ByVal SourceCodeId As Integer, ByVal Message As String, ByVal Language As cMessageLanguage.MessageLanguageEnum)
        ' The first message stored for a key wins; a later call with the same key but different
        ' text is silently ignored.
        If GetMessage(SourceClass, SourceCode, SourceCodeId, Language) Is Nothing Then
            Add(New cMessageLanguage(SourceClass, SourceCode, SourceCodeId, Message, Language))
        End If
    End Sub

    ''' <summary>
    ''' Stores an empty class name and code id 0. The duplicate check uses the overload that ignores
    ''' the class, so an entry from any class with the same code, id 0 and language also blocks the
    ''' add.
    ''' </summary>
    Public Sub AddMessage(ByVal SourceCode As Integer, ByVal Message As String, ByVal Language As cMessageLanguage.MessageLanguageEnum)
        If GetMessage(SourceCode, 0, Language) Is Nothing Then
            Add(New cMessageLanguage("", SourceCode, 0, Message, Language))
        End If
    End Sub

    Public Sub AddMessage(ByVal SourceCode As Integer, ByVal SourceCodeId As Integer, ByVal Message As String, ByVal Language As cMessageLanguage.MessageLanguageEnum)
        If GetMessage(SourceCode, SourceCodeId, Language) Is Nothing Then
            Add(New cMessageLanguage("", SourceCode, SourceCodeId, Message, Language))
        End If
    End Sub

    'Método para retornar a mensagem
    Public Function GetMessage(ByVal SourceCode As Integer, ByVal Language As cMessageLanguage.MessageLanguageEnum) As String
        Try
            ' FirstOrDefault yields Nothing when no entry matches, which is what AddMessage tests
            ' for; the empty string is returned only if the query throws.
            Return Me.ToArray.Where(Function(i) i.SourceCode = SourceCode AndAlso i.SourceCodeId = 0 AndAlso i.Language = Language).Select(Function(i) i.Message).FirstOrDefault
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function GetMessage(ByVal SourceCode As Integer, ByVal SourceCodeId As Integer, ByVal Language As cMessageLanguage.MessageLanguageEnum) As String
        Try
            Return Me.ToArray.Where(Function(i) i.SourceCode = SourceCode AndAlso i.SourceCodeId = SourceCodeId AndAlso i.Language = Language).Select(Function(i) i.Message).FirstOrDefault
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function GetMessage(ByVal SourceClass As String, ByVal SourceCode As Integer, ByVal SourceCodeId As Integer, ByVal Language As cMessageLanguage.MessageLanguageEnum) As String

        Try
            ' The class name is compared ignoring case under the current culture, so "Pedido" and
            ' "pedido" give the same key.
            Return Me.ToArray.Where(Function(i) String.Equals(i.SourceClass, SourceClass, StringComparison.CurrentCultureIgnoreCase) AndAlso i.SourceCode = SourceCode AndAlso i.SourceCodeId = SourceCodeId AndAlso i.Language = Language).Select(Function(i) i.Message).FirstOrDefault
        Catch ex As Exception
        End Try
        Return ""
    End Function


End Class

Public Class cStringToDouble
    Public Property Value As Double
    ''' <summary>
    ''' Loaded becomes True whenever the constructor finishes without an exception, even for empty
    ''' or non-numeric text. IsValid is True only after a successful parse. For example, "" and
    ''' "abc" both give Loaded True, IsValid False and Value 0.
    ''' </summary>
    Public Loaded As Boolean
    Public IsValid As Boolean
    Public Sub New()
    End Sub

    Public Sub New(vValue As String)
        Try
            If Not String.IsNullOrEmpty(vValue) Then
                ' The dot becomes a comma before parsing, which assumes the current culture uses a
                ' comma as decimal separator: "3.75" becomes "3,75" and reads as 3.75. Beside a comma
                ' the dots group thousands ("1.234,50", a price of cCorrida) and are dropped.
                If vValue.Contains(".") Then vValue = If(vValue.Contains(","), vValue.Replace(".", ""), vValue.Replace(".", ","))
                ' IsNumeric and CDbl both read the text with the current culture's separators.
                If IsNumeric(vValue) Then
                    Value = CDbl(vValue)
                    IsValid = True
                End If
            End If
            Loaded = True
        Catch ex As Exception

        End Try
    End Sub


End Class
