''' <summary>
''' Defines the pieces of a rotating key pool and a serializable profile-update request. Key lists
''' are read from app settings or from the "Sys_GetRSKeyBalance" stored procedure, under setting
''' names like "RSKB_Sms_1" and "RSKB_Sms_2". RSKeyBalance groups the values by tag and number, and
''' keeps a per-tag cursor in keyIndexList. Each GetKeyValues or GetKey call advances that cursor
''' and wraps back to entry 1. A load method must run before lookups, and entries can be switched
''' off and on by any value they hold.
''' </summary>
Public Class RSKeyValue
    Public Property Tag As String

    Public Property KeyTag As String

    Public Property KeyValue As String

    Public Property KeyIndex As Integer

    Public Sub New()

    End Sub

    Public Sub New(tag As String, keyTag As String, keyValue As String, keyIndex As Integer)
        Me.Tag = tag
        Me.KeyTag = keyTag
        Me.KeyValue = keyValue
        Me.KeyIndex = keyIndex
    End Sub

End Class

''' <summary>
''' When loaded from the database, holds one record per setting name, so that GetAppSetting can read
''' them in place of config entries.
''' </summary>
Public Class RSKeyValues
    Inherits List(Of RSKeyValue)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Matches Tag case-insensitively and returns the first match's value, or Nothing when no
    ''' record matches.
    ''' </summary>
    Public Function GetKeyValue(tag As String) As String
        Return Me.Where(Function(k) tag.ToLower = k.Tag.ToLower).Select(Function(k) k.KeyValue).FirstOrDefault()
    End Function

End Class

Public Class RSKeyBalance
    Inherits List(Of RSKeyBalanceValues)

    ''' <summary>
    ''' Gets the "_RSKeyBalance" suffix in the constructor and is passed to SetConnection when
    ''' loading from the database.
    ''' </summary>
    Private applicationName As String

    Private connectionString As String
    ''' <summary>
    ''' Holds one cursor per tag, created at index 0 by SetSourceInfo and moved by GetTagIndex.
    ''' </summary>
    Private keyIndexList As RSKeyIndexList = New RSKeyIndexList()
    ''' <summary>
    ''' Holds one more than the highest setting number read, because SetSourceInfo loops only up to
    ''' maxKeysCount - 1; the default of 100 reads numbers 1 to 99.
    ''' </summary>
    Private maxKeysCount As Integer = 100
    Private appSettingProtocol As String = "RSKB_{Tag}_{Num}"

    Private rsKeyValues As RSKeyValues = New RSKeyValues()
    ''' <summary>
    ''' Decides whether GetAppSetting reads rsKeyValues or the config file. Each load method sets it
    ''' before reading.
    ''' </summary>
    Private fromDatabase As Boolean = False

    Public Sub New()

    End Sub

    Public Sub New(ConnectionString As String, ApplicationName As String)
        Me.connectionString = ConnectionString
        Me.applicationName = ApplicationName & "_RSKeyBalance"
    End Sub

    ''' <summary>
    ''' For example, SetKeysCount(5) stores 6, so SetSourceInfo reads numbers 1 to 5.
    ''' </summary>
    Public Sub SetKeysCount(maxKeyCount As Integer)
        Me.maxKeysCount = maxKeyCount + 1
    End Sub

    ''' <summary>
    ''' Any failure is swallowed, which leaves the pool empty or partly loaded; IsEmpty can detect
    ''' the empty case.
    ''' </summary>
    Public Sub SetSourceFromAppSettings()
        Try
            fromDatabase = False
            Dim appSettings As System.Collections.Specialized.NameValueCollection = Configuration.ConfigurationManager.AppSettings
            Dim allKeys = New List(Of String)
            For Each key As String In appSettings.AllKeys
                allKeys.Add(key)
            Next
            Call SetKeys(allKeys)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetKeys(allKeys As List(Of String))
        Try
            Dim balanceNameList = New List(Of String)

            For Each key In allKeys
                Dim splitKey() As String
                splitKey = key.Split("_")
                ' A key qualifies only if it splits into exactly three parts. A tag that contains
                ' "_" is therefore never picked up, and each tag is loaded once whatever its case.
                If key.Length > 5 AndAlso key.Substring(0, 5) = "RSKB_" AndAlso splitKey.Length = 3 AndAlso Not balanceNameList.Contains(splitKey(1)) Then
                    balanceNameList.Add(splitKey(1))
                End If
            Next

            For Each balanceName In balanceNameList
                Call SetSourceInfo(balanceName)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetSourceInfo(tag As String, Optional settingProtocol As String = "", Optional appendKey As Boolean = False)
        Try
            If String.IsNullOrEmpty(settingProtocol) Then
                settingProtocol = appSettingProtocol
            End If

            Dim balanceKeys = maxKeysCount
            ' Numbers are read in order and reading stops at the first missing or empty setting.
            ' With RSKB_Sms_1 and RSKB_Sms_3 present, only entry 1 is loaded.
            For j = 1 To balanceKeys - 1
                Dim setting As String
                setting = settingProtocol.Replace("{Tag}", tag).Replace("{Num}", j)
                Dim strKeyValues = GetAppSetting(setting, "")
                If String.IsNullOrEmpty(strKeyValues) Then
                    Exit For
                End If

                ' With appendKey False, each number becomes a new entry, and its values go to the
                ' entry just added (Me(Count - 1)). With appendKey True, values are added to the
                ' existing active entry with the same tag and number, and are skipped when there
                ' is none.
                If Not appendKey Then

                    If GetTagIndex(tag) = -1 Then
                        keyIndexList.Add(New RSKeyIndex With {.Tag = tag, .Index = 0})
                    End If

                    Me.Add(New RSKeyBalanceValues With {
                                .Tag = tag,
                                .Index = j,
                                .KeyParameter = setting
                               })
                End If

                ' The setting value is split on ";", so "a;b" gives two values in the same entry.
                For Each value In strKeyValues.Split(";")
                    If appendKey Then
                        Dim key = GetKey(tag, j)
                        If key IsNot Nothing Then
                            key.KeyValues.Add(value)
                        End If
                    Else
                        Me(Count - 1).KeyValues.Add(value)
                    End If
                Next
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Function GetKeyValues(tag As String) As List(Of String)
        Dim key As RSKeyBalanceValues = Nothing
        Try
            ' Moves the tag's cursor forward one step. When no active entry sits at the new index
            ' (past the end or disabled), the cursor is reset to 1 and tried again. With entries 1
            ' to 3, successive calls return 1, 2, 3, 1. If entry 2 is disabled, a call that lands
            ' on 2 falls back to 1.
            Dim index = GetTagIndex(tag, True)

            key = GetKey(tag, index)
            If key Is Nothing Then
                index = GetTagIndex(tag, True, True)
            End If

            key = GetKey(tag, index)
        Catch ex As Exception

        End Try

        If key Is Nothing Then
            ' Reached for an unknown tag, whose index is -1, or when even entry 1 is inactive.
            Return Nothing
        End If
        Return key.KeyValues
    End Function

    ''' <summary>
    ''' Rotates the cursor the same way as GetKeyValues, but returns the whole entry.
    ''' </summary>
    Public Function GetKey(tag As String) As RSKeyBalanceValues
        Dim key As RSKeyBalanceValues = Nothing
        Try
            Dim index = GetTagIndex(tag, True)

            key = GetKey(tag, index)
            If key Is Nothing Then
                index = GetTagIndex(tag, True, True)

                key = GetKey(tag, index)
            End If

        Catch ex As Exception

        End Try

        Return key
    End Function

    Public Function GetKey(tag As String, index As Integer) As RSKeyBalanceValues
        Dim key As RSKeyBalanceValues = Nothing
        Try
            ' Only active entries match, so a disabled entry is treated as absent at its index.
            key = Me.Where(Function(i) i.Tag.ToLower = tag.ToLower And i.Index = index And i.Active).FirstOrDefault()
        Catch ex As Exception

        End Try
        Return key
    End Function

    Public Sub DisableKey(keyValue As String)
        Dim key As RSKeyBalanceValues = Nothing
        Try
            ' Affects only the first entry that holds the exact value. EnableKey below matches the
            ' same way.
            key = Me.Where(Function(i) i.KeyValues.Contains(keyValue)).Select(Function(i) i).FirstOrDefault
            If key IsNot Nothing Then
                key.Active = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub EnableKey(keyValue As String)
        Dim key As RSKeyBalanceValues = Nothing
        Try
            key = Me.Where(Function(i) i.KeyValues.Contains(keyValue)).Select(Function(i) i).FirstOrDefault
            If key IsNot Nothing Then
                key.Active = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 for an unknown tag. When both flags are set, the reset to 0 runs before the
    ''' increment, so the result is 1.
    ''' </summary>
    Private Function GetTagIndex(tag As String, Optional addNext As Boolean = False, Optional reset As Boolean = False) As Integer
        Dim index As Integer = -1
        Try
            For i As Integer = 0 To keyIndexList.Count - 1
                Dim keyindex = keyIndexList(i)
                If keyindex.Tag.ToLower = tag.ToLower Then
                    If reset Then
                        keyindex.Index = 0
                    End If
                    If addNext Then
                        keyindex.Index = keyindex.Index + 1
                    End If
                    index = keyindex.Index
                End If
            Next
        Catch ex As Exception

        End Try

        Return index
    End Function

    Private Function GetAppSetting(setting As String, Optional defaultValue As String = "") As String
        Dim value As String = defaultValue
        Try
            If fromDatabase Then
                value = rsKeyValues.GetKeyValue(setting)
            Else
                value = System.Configuration.ConfigurationManager.AppSettings(setting)
            End If

            ' A missing setting gives Nothing from either source; it is turned into defaultValue
            ' so that callers only test for empty.
            If value Is Nothing Then
                value = defaultValue
            End If

        Catch ex As Exception

        End Try

        Return value
    End Function

    ''' <summary>
    ''' Returns "NotFound" or, for each entry that holds the value, a block with its index, setting
    ''' name and tag, closed by a separator line.
    ''' </summary>
    Public Function GetKeyStatus(key As String) As String
        Dim status = "NotFound"
        Dim stringBuilder = New Text.StringBuilder

        Try
            For Each keyValues In Me
                For Each keyValue In keyValues.KeyValues
                    If keyValue = key Then
                        stringBuilder.AppendLine("------------------------------------")
                        stringBuilder.AppendLine("Index = " & keyValues.Index)
                        stringBuilder.AppendLine("KeyParameter = " & keyValues.KeyParameter)
                        stringBuilder.AppendLine("Tag = " & keyValues.Tag)
                    End If
                Next
            Next

            If Not String.IsNullOrEmpty(stringBuilder.ToString()) Then
                stringBuilder.AppendLine("------------------------------------")
                status = stringBuilder.ToString()
            End If

        Catch ex As Exception

        End Try

        Return status
    End Function


    Public Function IsEmpty() As Boolean
        Return Me.Count = 0
    End Function

    Public Async Function SetSourceFromDatabaseAsync(Optional keyTypeTag As String = Nothing) As Task
        Try
            ' Set before the query, so that the SetKeys call below resolves settings from
            ' rsKeyValues rather than the config file.
            fromDatabase = True
            Dim da As New DVO.Core.DataAccess.DataAccess(False)
            Dim resultList As New List(Of Object)

            Dim parameters = New List(Of System.Data.IDbDataParameter)

            da.SetConnection(connectionString, applicationName)
            parameters.Add(da.CreateInParam("@KeyTypeTag", SqlDbType.VarChar, keyTypeTag))

            If Await da.ExecReaderProcedureAsync("Sys_GetRSKeyBalance", parameters, resultList).ConfigureAwait(False) Then
                Dim allKeys = New List(Of String)
                For Each row In resultList
                    ' Column 0 is the tag, column 1 the value and column 2 the number. The built
                    ' name follows appSettingProtocol, so SetSourceInfo finds these rows just as
                    ' it finds config entries.
                    Dim key As String = "RSKB_" & row(0) & "_" & row(2)
                    rsKeyValues.Add(New RSKeyValue(key, row(0), row(1), row(2)))
                    allKeys.Add("RSKB_" & row(0) & "_" & row(2))
                Next

                Call SetKeys(allKeys)

            End If
        Catch ex As Exception
            ' Unlike the other load paths, database failures are rethrown to the caller.
            Throw
        End Try
    End Function


End Class

''' <summary>
''' Member names are mapped to camelCase wire names, for example AddressNumber is serialized as
''' "addressNumber".
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class UserProfileUpdateRequest

    <System.Runtime.Serialization.DataMember(Name:="token")>
    Public Property Token As String

    <System.Runtime.Serialization.DataMember(Name:="name")>
    Public Property Name As String

    <System.Runtime.Serialization.DataMember(Name:="cellphone")>
    Public Property Cellphone As String

    <System.Runtime.Serialization.DataMember(Name:="address")>
    Public Property Address As String

    <System.Runtime.Serialization.DataMember(Name:="addressNumber")>
    Public Property AddressNumber As String

    <System.Runtime.Serialization.DataMember(Name:="neighborhood")>
    Public Property Neighborhood As String

    <System.Runtime.Serialization.DataMember(Name:="city")>
    Public Property City As String

    <System.Runtime.Serialization.DataMember(Name:="state")>
    Public Property State As String

    <System.Runtime.Serialization.DataMember(Name:="zipCode")>
    Public Property ZipCode As String

    <System.Runtime.Serialization.DataMember(Name:="country")>
    Public Property Country As String

    <System.Runtime.Serialization.DataMember(Name:="email")>
    Public Property Email As String

    Public Sub New()

    End Sub

End Class
