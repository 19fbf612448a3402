' Shared helper functions that convert and normalize strings, dates, GUIDs, booleans and version
' numbers, read app settings and load assemblies. Most helpers first assign a fallback to the
' function name and wrap their work in a Try/Catch that swallows exceptions, so bad input yields
' that fallback instead of throwing. GetAppSetting(Of T) passes the raw config text through
' GetTypeFromT to coerce it, and CompareVersions normalizes both inputs with VersionText before
' parsing. No fields are kept, so the helpers can be called in any order.
Imports System.Configuration
Imports System.Linq.Expressions
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Google.Apis.Gmail.v1.Data
Imports MimeKit

Public Module RSModule

    ''' <summary>
    ''' Turns a decimal string into cents by dropping the separator and padding or cutting the
    ''' fraction to two digits, trying a dot before a comma: "12.5" gives "12" &amp; "50" = "1250",
    ''' "3.456" gives "345", and a plain number "7" gives "700". Text with several separators of one
    ''' kind, or non-numeric text without one, comes back unchanged; Nothing throws inside the Try
    ''' and returns Nothing.
    ''' </summary>
    Public Function GetCentsValue(sValue As String) As String
        GetCentsValue = sValue
        Dim arrDecimalPart As String()
        Try
            arrDecimalPart = sValue.Split(".")
            If arrDecimalPart.Count = 2 Then
                GetCentsValue = (arrDecimalPart(0) & (arrDecimalPart(1) & "00").Substring(0, 2))
            Else
                arrDecimalPart = sValue.Split(",")
                If arrDecimalPart.Count = 2 Then
                    GetCentsValue = (arrDecimalPart(0) & (arrDecimalPart(1) & "00").Substring(0, 2))
                Else
                    If Not sValue.Contains(",") AndAlso Not sValue.Contains(".") Then
                        If IsNumeric(sValue) Then
                            GetCentsValue = (sValue.ToString & "00")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' With no As clause the result is typed Object; Nothing or "" input yields "".
    ''' </summary>
    Public Function IfNullReturnEmptyString(ByVal value As String)
        IfNullReturnEmptyString = ""
        Try
            If Not IsDBNull(value) AndAlso Not String.IsNullOrEmpty(value) Then
                IfNullReturnEmptyString = value
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' On Nothing or "" the integer 0 is converted to the string "0"; any other text is returned as
    ''' is, without checking that it is numeric.
    ''' </summary>
    Public Function IfNullReturnEmptyInteger(ByVal value As String) As String
        IfNullReturnEmptyInteger = value
        Try
            If IsDBNull(value) OrElse String.IsNullOrEmpty(value) Then
                IfNullReturnEmptyInteger = 0
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Input that is Nothing or not a GUID leaves the result as an empty Guid.
    ''' </summary>
    Public Function ToGuid(ByVal value As String) As Guid
        ToGuid = New Guid()
        Try
            ToGuid = Guid.Parse(value)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Has no Try, so a Nothing obj throws here.
    ''' </summary>
    Public Function HasProperty(obj As Object, propertyName As String) As Boolean
        Return obj.GetType().GetProperty(propertyName) IsNot Nothing
    End Function

    ''' <summary>
    ''' Builds the bits least-significant first by prepending, then left-pads and keeps the
    ''' rightmost Size characters. For x=5 and Size=4 the loop gives "101", the pad loop runs for 0
    ''' To 1 and adds "00", giving "00101", and the Substring keeps "0101". The pad always adds one
    ''' more zero than needed, which the Substring trims; high bits beyond Size are dropped, so x=10
    ''' and Size=2 gives "10".
    ''' </summary>
    Public Function ConvertToBin(x As Long, ByVal Size As Integer) As String
        ConvertToBin = ""
        Try
            Do
                If ((x Mod 2) <> 0) Then
                    ConvertToBin = "1" & ConvertToBin
                Else
                    ConvertToBin = "0" & ConvertToBin
                End If
                x = x \ 2
            Loop While x >= 1
            Dim strZero As String = ""
            For index = 0 To Size - ConvertToBin.Length
                strZero = strZero & "0"
            Next
            ConvertToBin = strZero & ConvertToBin
            'Retorna apenas o tamanho definido
            'Caso se precise exibir todo o valor convertido, retornar todos os bits sem o SUBSTRING
            ConvertToBin = ConvertToBin.Substring(ConvertToBin.Length - Size, Size)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Only "1" or "true" in any letter case count as True; everything else, including " true" with
    ''' spaces, gives False.
    ''' </summary>
    Public Function ConvertToBool(ByVal value As String) As Boolean
        ConvertToBool = False
        Try
            If Not IsDBNull(value) Then
                If (value IsNot Nothing) Then
                    If value = "1" OrElse value.ToLower = "true" Then
                        ConvertToBool = True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function ContainsInsensitive(text As String, value As String, Optional stringComparison As StringComparison = StringComparison.CurrentCultureIgnoreCase) As Boolean
        Try
            If text Is Nothing Then Return False
            Return text.IndexOf(value, stringComparison) >= 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Matches "data:image" anywhere in the text, not just at the start; Nothing falls through to
    ''' the default False.
    ''' </summary>
    Public Function IsDataImageEncode(ByVal value As String) As Boolean
        Try
            If value IsNot Nothing Then Return value.IndexOf("data:image", StringComparison.CurrentCultureIgnoreCase) >= 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Same test as IsDataImageEncode, looking for "data:video".
    ''' </summary>
    Public Function IsDataVideoEncode(ByVal value As String) As Boolean
        Try
            If value IsNot Nothing Then Return value.IndexOf("data:video", StringComparison.CurrentCultureIgnoreCase) >= 0
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Cuts value at the last occurrence of valueCompare, removing it and everything after it even
    ''' when it is not at the end: "a/b/c" with "/" becomes "a/b". The change reaches the caller
    ''' through ByRef.
    ''' </summary>
    Public Sub RemoveLastCharsFrom(ByRef value As String, ByVal valueCompare As String)
        Try
            If Not String.IsNullOrEmpty(value) Then
                Dim test As Integer = value.LastIndexOf(valueCompare)
                If test > -1 Then _
                    value = value.Substring(0, test)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trims only when value ends exactly with valueCompare; the trimmed text is both written back
    ''' through ByRef and returned.
    ''' </summary>
    Public Function RemoveLastCharIfContains(ByRef value As String, ByVal valueCompare As String) As String
        'Se houver o caractere, abate-o!
        If String.IsNullOrEmpty(value) OrElse String.IsNullOrEmpty(valueCompare) Then Return value
        If Not value.EndsWith(valueCompare) Then Return value
        value = value.Substring(0, value.Length - valueCompare.Length)
        Return value
    End Function

    ''' <summary>
    ''' Looks past a single trailing line break (CRLF, LF or CR) when checking for the suffix, then
    ''' removes the match in place and keeps the line break. For "a," &amp; vbCrLf with ",", the
    ''' length 4 drops to 2, s is 1, the character at 1 is ",", so the builder becomes "a" &amp;
    ''' vbCrLf.
    ''' </summary>
    Public Sub RemoveLastCharIfContains(ByRef value As StringBuilder, ByVal valueCompare As String)
        'Se houver o caractere, abate-o!
        If value Is Nothing OrElse value.Length = 0 OrElse String.IsNullOrEmpty(valueCompare) Then Return
        Dim strValue As String = value.ToString()
        Dim intRealLength As Integer = value.Length
        ' A lone LF is skipped here; the next check only fires for CRLF or CR, so a line break is
        ' never subtracted twice.
        If strValue.EndsWith(vbLf) AndAlso Not strValue.EndsWith(vbCrLf) AndAlso intRealLength > 1 Then intRealLength -= 1
        If strValue.EndsWith(vbCrLf) AndAlso intRealLength > 2 Then
            intRealLength -= 2
        ElseIf strValue.EndsWith(vbCr) AndAlso intRealLength > 1 Then
            intRealLength -= 1
        End If
        ' When the text before the line break is shorter than the suffix, the builder is left
        ' untouched.
        If intRealLength < valueCompare.Length Then Return
        Dim s As Integer = intRealLength - valueCompare.Length
        If strValue.Substring(s, valueCompare.Length) = valueCompare Then value.Remove(s, valueCompare.Length)
    End Sub

    ''' <summary>
    ''' Tries up to three sources in order, swallowing each failure: the given name, the executing
    ''' assembly's name without ".Business", and finally the executing assembly itself.
    ''' </summary>
    Public Function GetAssemblyInfo(ByRef assemblyString As String, ByVal executingAssembly As Assembly) As Assembly
        GetAssemblyInfo = Nothing
        Try
            If Not String.IsNullOrEmpty(assemblyString) Then
                Try
                    GetAssemblyInfo = Assembly.Load(assemblyString)
                Catch ex As Exception
                End Try
            End If
            'Tenta buscar no namespace caso não passado
            If GetAssemblyInfo Is Nothing Then
                Try
                    ' Second try uses the executing assembly's name with ".Business" removed, so
                    ' "IxdeNex.Business" loads "IxdeNex". assemblyString is ByRef, so the caller
                    ' sees the last name tried.
                    assemblyString = executingAssembly.GetName.Name.Replace(".Business", "")
                    GetAssemblyInfo = Assembly.Load(assemblyString)
                Catch ex As Exception
                End Try
            End If
            'Caso API ou map
            If GetAssemblyInfo Is Nothing Then
                Try
                    ' Last resort: returns the executing assembly and reports its full name, so
                    ' Nothing comes back only when executingAssembly itself is Nothing.
                    assemblyString = executingAssembly.GetName.Name
                    GetAssemblyInfo = executingAssembly
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The Date is turned into text and parsed back, read in the local time zone because that text
    ''' carries no offset; the result is milliseconds, not seconds, and any failure leaves 0.
    ''' </summary>
    Public Function ToUnixTimestamp(d As Date) As Long
        Try
            ToUnixTimestamp = DateTimeOffset.Parse(d).ToUnixTimeMilliseconds()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Gives the "/Date(ms)/" JSON form; a failed conversion yields "/Date(0)/".
    ''' </summary>
    Public Function ToJsonUnixTimestamp(d As Date) As String
        ToJsonUnixTimestamp = "/Date(" & ToUnixTimestamp(d) & ")/"
    End Function

    ''' <summary>
    ''' No offset is written, and the ":" in the pattern is the current culture's time separator.
    ''' </summary>
    Public Function ToDatetimeIso8601(d As Date) As String
        ToDatetimeIso8601 = ""
        Try
            ToDatetimeIso8601 = d.ToString("yyyy-MM-ddTHH:mm:ss")
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Always writes a literal midnight time, discarding the time part of d.
    ''' </summary>
    Public Function ToDateIso8601(d As Date) As String
        ToDateIso8601 = ""
        Try
            ToDateIso8601 = d.ToString("yyyy-MM-ddT00:00:00")
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Chooses the conversion by T's full type name and returns Object. When value is Nothing the
    ''' outer If is skipped and defaultValue is returned as is, unconverted; types other than the
    ''' four handled get the raw string.
    ''' </summary>
    Public Function GetTypeFromT(Of T)(ByVal value As String, Optional defaultValue As Object = Nothing) As Object
        GetTypeFromT = defaultValue
        Try
            If value IsNot Nothing Then
                Select Case GetType(T).ToString
                    Case "System.Boolean"
                        If value Is Nothing AndAlso defaultValue IsNot Nothing Then
                            value = defaultValue
                        End If
                        If value Is Nothing Then value = False
                        GetTypeFromT = IIf(value.ToUpper = "TRUE" OrElse value = "1", True, False)
                    Case "System.DateTime"
                        ' TryParse writes the parsed Date straight into the function result; if
                        ' value fails, the default's text gets a second try, and if that also
                        ' fails the result is Nothing even when a default was given.
                        If value IsNot Nothing AndAlso Date.TryParse(value, GetTypeFromT) Then

                        Else
                            If defaultValue IsNot Nothing Then
                                value = defaultValue
                            End If
                        End If
                        If value IsNot Nothing AndAlso Date.TryParse(value, GetTypeFromT) Then

                        Else
                            GetTypeFromT = Nothing
                        End If
                    Case "System.Guid"
                        If value IsNot Nothing AndAlso Guid.TryParse(value, New Guid) Then

                        Else
                            If defaultValue IsNot Nothing Then
                                value = defaultValue
                            End If
                        End If
                        If value IsNot Nothing AndAlso Guid.TryParse(value, New Guid) Then
                            GetTypeFromT = New Guid(value)
                        Else
                            GetTypeFromT = Guid.Empty
                        End If
                    Case "System.Int32"
                        ' The result stays a String, not an Int32, and IsNumeric also accepts text
                        ' such as "1.5". "abc" with default 5 becomes "5"; with no default it
                        ' becomes the integer 0.
                        If value Is Nothing OrElse Not IsNumeric(value) Then
                            If defaultValue IsNot Nothing Then
                                value = defaultValue
                            End If
                        End If
                        If value IsNot Nothing AndAlso IsNumeric(value) Then
                            GetTypeFromT = value

                        Else
                            GetTypeFromT = 0
                        End If
                    Case Else
                        GetTypeFromT = value
                End Select
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Keeps the target's current value when the source is Nothing.
    ''' </summary>
    Public Sub SetValueIfNotNull(ByRef targetObject As Object, ByVal sourceValue As Object)
        Try
            If sourceValue IsNot Nothing Then
                targetObject = sourceValue
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every comma, so "12,5" becomes "12.5"; Nothing yields Nothing.
    ''' </summary>
    Public Function ReplaceCommmaWithDot(ByRef value As Object) As String
        ReplaceCommmaWithDot = Nothing
        Try
            If value IsNot Nothing Then
                ReplaceCommmaWithDot = value.ToString.Replace(",", ".")
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Compares two app versions part by part as numbers, so "10.0.0" comes after "5.6.4"; a lone
    ''' number counts as its major version. When either is no version number, they are compared as text.
    ''' </summary>
    Public Function CompareVersions(ByVal value As String, ByVal other As String) As Integer
        Dim vValue As Version = Nothing
        Dim vOther As Version = Nothing
        ' "5" becomes "5.0" and sorts before "10.0.0". Missing parts count as lower, so "1.0"
        ' sorts before "1.0.0". A null input falls back to ordinal text comparison, treated as "".
        If Version.TryParse(VersionText(value), vValue) AndAlso Version.TryParse(VersionText(other), vOther) Then Return vValue.CompareTo(vOther)
        Return String.CompareOrdinal(If(value, ""), If(other, ""))
    End Function

    ''' <summary>
    ''' "  7 " becomes "7.0", while Nothing becomes ".0", which fails Version.TryParse and so forces
    ''' the text comparison.
    ''' </summary>
    Private Function VersionText(ByVal value As String) As String
        VersionText = If(value, "").Trim
        If Not VersionText.Contains(".") Then VersionText &= ".0"
    End Function

    ''' <summary>
    ''' Joins every run of digits: "(11) 98765-4321" gives "11987654321". Nothing makes Matches
    ''' throw, which is caught, leaving "".
    ''' </summary>
    Public Function GetOnlyNumbers(ByVal value As String) As String
        Dim sb As New StringBuilder
        Try
            Dim regex As New Regex("\d+")
            For Each m As Match In regex.Matches(value)
                sb.Append(m.Value)
            Next
        Catch ex As Exception
        End Try
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Accepts only 10 or 11 digits with a nonzero first digit; any space or punctuation fails the
    ''' first test, and Nothing throws into the Catch, returning False.
    ''' </summary>
    Public Function IsValidPhoneNumber(ByVal phoneNumber As String) As Boolean
        Try
            ' Verifica se o número contém apenas dígitos
            If Not Regex.IsMatch(phoneNumber, "^\d+$") Then
                Return False
            End If
            ' Verifica o tamanho do número
            If phoneNumber.Length < 10 OrElse phoneNumber.Length > 11 Then
                Return False
            End If
            ' Verifica o código de área
            If Not Regex.IsMatch(phoneNumber, "^[1-9]") Then
                Return False
            End If
            ' Número válido, retorne True
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Object. Nothing or "" gives "" so no lone prefix appears: "10" with prefix "R$" and
    ''' spaces 1 gives "R$ 10". A negative spaces count throws inside the Try and also yields "".
    ''' </summary>
    Public Function WithPrefix(ByVal value As String, ByVal prefix As String, Optional ByVal spaces As Integer = 0)
        WithPrefix = ""
        Try
            If Not IsDBNull(value) AndAlso Not String.IsNullOrEmpty(value) Then
                WithPrefix = prefix & New String(" "c, spaces) & value
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Mirrors WithPrefix, with the suffix after the spaces.
    ''' </summary>
    Public Function WithSuffix(ByVal value As String, ByVal suffix As String, Optional ByVal spaces As Integer = 0)
        WithSuffix = ""
        Try
            If Not IsDBNull(value) AndAlso Not String.IsNullOrEmpty(value) Then
                WithSuffix = value & New String(" "c, spaces) & suffix
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' A missing key yields defaultValue, but a key that is present with an empty value returns "".
    ''' </summary>
    Function GetAppSetting(setting As String, Optional defaultValue As String = "") As String
        Try
            GetAppSetting = If(ConfigurationManager.AppSettings(setting), defaultValue)
        Catch ex As Exception
            GetAppSetting = defaultValue
        End Try
    End Function

    ''' <summary>
    ''' A missing key reaches GetTypeFromT as Nothing, so defaultValue comes back unconverted;
    ''' present keys are coerced as GetTypeFromT describes, with Int32 results still typed as
    ''' String.
    ''' </summary>
    Function GetAppSetting(Of T)(key As String, Optional defaultValue As Object = Nothing) As Object
        Try
            GetAppSetting = GetTypeFromT(Of T)(ConfigurationManager.AppSettings(key), defaultValue)
        Catch ex As Exception
            GetAppSetting = defaultValue
        End Try
    End Function

End Module
