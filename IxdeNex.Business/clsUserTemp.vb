' Holds one temporary user row: id, inclusion date, name, login, cellphone, verification code and
' client name. clsUserTempList.LoadInfo fills it by position from the first seven columns of each
' row that its stored procedure returns.
Imports DVO.Core.DataAccess

<Serializable> Public Class clsUserTemp
    Public Property User_TempID As Integer
    Public Property Date_Inclusion As Date
    Public Property Name As String
    Public Property Login As String
    Public Property Cellphone As String
    Public Property Verification_Code As String
    Public Property ClientName As String

    Public Sub New(User_TempID As Integer, Date_Inclusion As Date, Name As String, Login As String, Cellphone As String, Verification_Code As String, ClientName As String)
        Me.User_TempID = User_TempID
        Me.Date_Inclusion = Date_Inclusion
        Me.Name = Name
        Me.Login = Login
        Me.Cellphone = Cellphone
        Me.Verification_Code = Verification_Code
        Me.ClientName = ClientName
    End Sub
End Class
