' Splits a phone string into country code, area code and subscriber number, and keeps the default
' codes when the digits do not supply them.
Namespace PrineviaCore
    Public Class PhoneParts

        Public Property AreaCode As String = "21"
        Public Property Number As String
        Public Property CountryCode As String = "55"
        Public Property FullNumber As String
        Public ReadOnly Property IsValidPhone As Boolean
            Get
                ' This is recomputed on each read, and CountryCode is not part of the check.
                Return IsValidPhoneNumber(AreaCode & Number)
            End Get
        End Property

        Sub New(phoneNumber As String)

            Try
                If Not String.IsNullOrEmpty(phoneNumber) Then
                    phoneNumber = GetOnlyNumbers(phoneNumber)
                    FullNumber = phoneNumber
                    ' The digit count picks the split: for example, 5521987654321 (13 digits)
                    ' gives country 55, area 21 and number 987654321, while a 10-digit input
                    ' matches no case and leaves Number unset.
                    Select Case phoneNumber.Length
                        Case Is > 11
                            CountryCode = phoneNumber.Substring(0, (phoneNumber.Length - 9) - 2)
                            AreaCode = phoneNumber.Substring(CountryCode.Length, 2)
                            Number = phoneNumber.Substring(CountryCode.Length + 2, 9)
                        Case 11
                            AreaCode = phoneNumber.Substring(0, 2)
                            Number = phoneNumber.Substring(2, 9)
                        Case Is <= 9
                            Number = phoneNumber
                    End Select
                End If
            Catch ex As Exception

            End Try
        End Sub
    End Class
End Namespace
