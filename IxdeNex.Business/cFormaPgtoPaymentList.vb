Imports System.Runtime.Serialization

<DataContract()>
Public Class cFormaPgtoPaymentList

    <DataMember()>
    Public Property CL As cEstoneCardList

    ''' <summary>
    ''' CL starts as an empty card list, so an instance built in code never has it as Nothing.
    ''' </summary>
    Public Sub New()
        CL = New cEstoneCardList
    End Sub
End Class
