Namespace garnevioSVC
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RSKeyValue", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class RSKeyValue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private keyIndexField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private keyTagField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private keyValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tagField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property keyIndex() As Integer
            Get
                Return Me.keyIndexField
            End Get
            Set
                If (Me.keyIndexField.Equals(value) <> true) Then
                    Me.keyIndexField = value
                    Me.RaisePropertyChanged("keyIndex")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property keyTag() As String
            Get
                Return Me.keyTagField
            End Get
            Set
                If (Object.ReferenceEquals(Me.keyTagField, value) <> true) Then
                    Me.keyTagField = value
                    Me.RaisePropertyChanged("keyTag")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property keyValue() As String
            Get
                Return Me.keyValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.keyValueField, value) <> true) Then
                    Me.keyValueField = value
                    Me.RaisePropertyChanged("keyValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tag() As String
            Get
                Return Me.tagField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tagField, value) <> true) Then
                    Me.tagField = value
                    Me.RaisePropertyChanged("tag")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetIMEIXmlRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class GetIMEIXmlRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codGarnevioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private lastUpdateDateField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codGarnevio() As String
            Get
                Return Me.codGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codGarnevioField, value) <> true) Then
                    Me.codGarnevioField = value
                    Me.RaisePropertyChanged("codGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property lastUpdateDate() As Date
            Get
                Return Me.lastUpdateDateField
            End Get
            Set
                If (Me.lastUpdateDateField.Equals(value) <> true) Then
                    Me.lastUpdateDateField = value
                    Me.RaisePropertyChanged("lastUpdateDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetIMEIXmlResult", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class GetIMEIXmlResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private resultField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private valueField() As IMEI_Xml
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property code() As Integer
            Get
                Return Me.codeField
            End Get
            Set
                If (Me.codeField.Equals(value) <> true) Then
                    Me.codeField = value
                    Me.RaisePropertyChanged("code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property result() As String
            Get
                Return Me.resultField
            End Get
            Set
                If (Object.ReferenceEquals(Me.resultField, value) <> true) Then
                    Me.resultField = value
                    Me.RaisePropertyChanged("result")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property value() As IMEI_Xml()
            Get
                Return Me.valueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.valueField, value) <> true) Then
                    Me.valueField = value
                    Me.RaisePropertyChanged("value")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendMessageTwilioAPIRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SendMessageTwilioAPIRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private cellphoneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tokenField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private verificationCodeField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property cellphone() As String
            Get
                Return Me.cellphoneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.cellphoneField, value) <> true) Then
                    Me.cellphoneField = value
                    Me.RaisePropertyChanged("cellphone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tokenField, value) <> true) Then
                    Me.tokenField = value
                    Me.RaisePropertyChanged("token")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property verificationCode() As String
            Get
                Return Me.verificationCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.verificationCodeField, value) <> true) Then
                    Me.verificationCodeField = value
                    Me.RaisePropertyChanged("verificationCode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SendMessageTwilioAPIResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/SSWCFGarnevio"),  _
     System.SerializableAttribute()>  _
    Public Class SendMessageTwilioAPIResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private returnValueField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private twilioAPILogResponseField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property returnValue() As String
            Get
                Return Me.returnValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.returnValueField, value) <> true) Then
                    Me.returnValueField = value
                    Me.RaisePropertyChanged("returnValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property twilioAPILogResponse() As String
            Get
                Return Me.twilioAPILogResponseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.twilioAPILogResponseField, value) <> true) Then
                    Me.twilioAPILogResponseField = value
                    Me.RaisePropertyChanged("twilioAPILogResponse")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SSServiceClient
        Inherits System.ServiceModel.ClientBase(Of IxdeNex.Business.garnevioSVC.ISSService)
        Implements IxdeNex.Business.garnevioSVC.ISSService
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        Public Function Online() As Boolean Implements IxdeNex.Business.garnevioSVC.ISSService.Online
            Return MyBase.Channel.Online
        End Function
        
        Public Function OnlineAsync() As System.Threading.Tasks.Task(Of Boolean) Implements IxdeNex.Business.garnevioSVC.ISSService.OnlineAsync
            Return MyBase.Channel.OnlineAsync
        End Function
        
        Public Function GetIMEI__XML(ByVal CodGarnevio As String, ByVal LastUpdateDate As Date, ByVal Token As String) As IxdeNex.Business.garnevioSVC.IMEI_Xml() Implements IxdeNex.Business.garnevioSVC.ISSService.GetIMEI__XML
            Return MyBase.Channel.GetIMEI__XML(CodGarnevio, LastUpdateDate, Token)
        End Function
        
        Public Function GetIMEI__XMLAsync(ByVal CodGarnevio As String, ByVal LastUpdateDate As Date, ByVal Token As String) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.IMEI_Xml()) Implements IxdeNex.Business.garnevioSVC.ISSService.GetIMEI__XMLAsync
            Return MyBase.Channel.GetIMEI__XMLAsync(CodGarnevio, LastUpdateDate, Token)
        End Function
        
        Public Function GetRemoteAddress() As String Implements IxdeNex.Business.garnevioSVC.ISSService.GetRemoteAddress
            Return MyBase.Channel.GetRemoteAddress
        End Function
        
        Public Function GetRemoteAddressAsync() As System.Threading.Tasks.Task(Of String) Implements IxdeNex.Business.garnevioSVC.ISSService.GetRemoteAddressAsync
            Return MyBase.Channel.GetRemoteAddressAsync
        End Function
        
        Public Function GetSmartWebClients(ByVal Data As Date) As IxdeNex.Business.garnevioSVC.SmartwebClientList Implements IxdeNex.Business.garnevioSVC.ISSService.GetSmartWebClients
            Return MyBase.Channel.GetSmartWebClients(Data)
        End Function
        
        Public Function GetSmartWebClientsAsync(ByVal Data As Date) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.SmartwebClientList) Implements IxdeNex.Business.garnevioSVC.ISSService.GetSmartWebClientsAsync
            Return MyBase.Channel.GetSmartWebClientsAsync(Data)
        End Function
        
        Public Function GetClientStatus(ByVal clientStatusRequest As IxdeNex.Business.garnevioSVC.clientStatusRequest) As IxdeNex.Business.garnevioSVC.clientStatusResult Implements IxdeNex.Business.garnevioSVC.ISSService.GetClientStatus
            Return MyBase.Channel.GetClientStatus(clientStatusRequest)
        End Function
        
        Public Function GetClientStatusAsync(ByVal clientStatusRequest As IxdeNex.Business.garnevioSVC.clientStatusRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.clientStatusResult) Implements IxdeNex.Business.garnevioSVC.ISSService.GetClientStatusAsync
            Return MyBase.Channel.GetClientStatusAsync(clientStatusRequest)
        End Function
        
        Public Function SetSSBackupInfo(ByVal setSSBackupInfoRequestList As IxdeNex.Business.garnevioSVC.SetSSBackupInfoRequestList) As IxdeNex.Business.garnevioSVC.SetSSBackupInfoResult Implements IxdeNex.Business.garnevioSVC.ISSService.SetSSBackupInfo
            Return MyBase.Channel.SetSSBackupInfo(setSSBackupInfoRequestList)
        End Function
        
        Public Function SetSSBackupInfoAsync(ByVal setSSBackupInfoRequestList As IxdeNex.Business.garnevioSVC.SetSSBackupInfoRequestList) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.SetSSBackupInfoResult) Implements IxdeNex.Business.garnevioSVC.ISSService.SetSSBackupInfoAsync
            Return MyBase.Channel.SetSSBackupInfoAsync(setSSBackupInfoRequestList)
        End Function
        
        Public Function SetDriverRegistration(ByVal DriverRegistrationRequest As IxdeNex.Business.garnevioSVC.DriverRegistrationRequest) As IxdeNex.Business.garnevioSVC.DriverRegistrationResult Implements IxdeNex.Business.garnevioSVC.ISSService.SetDriverRegistration
            Return MyBase.Channel.SetDriverRegistration(DriverRegistrationRequest)
        End Function
        
        Public Function SetDriverRegistrationAsync(ByVal DriverRegistrationRequest As IxdeNex.Business.garnevioSVC.DriverRegistrationRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.DriverRegistrationResult) Implements IxdeNex.Business.garnevioSVC.ISSService.SetDriverRegistrationAsync
            Return MyBase.Channel.SetDriverRegistrationAsync(DriverRegistrationRequest)
        End Function
        
        Public Function SaveLoginIMEI(ByVal saveLoginIMEIRequest As IxdeNex.Business.garnevioSVC.SaveLoginIMEIRequest) As IxdeNex.Business.garnevioSVC.SaveLoginIMEIResult Implements IxdeNex.Business.garnevioSVC.ISSService.SaveLoginIMEI
            Return MyBase.Channel.SaveLoginIMEI(saveLoginIMEIRequest)
        End Function
        
        Public Function SaveLoginIMEIAsync(ByVal saveLoginIMEIRequest As IxdeNex.Business.garnevioSVC.SaveLoginIMEIRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.SaveLoginIMEIResult) Implements IxdeNex.Business.garnevioSVC.ISSService.SaveLoginIMEIAsync
            Return MyBase.Channel.SaveLoginIMEIAsync(saveLoginIMEIRequest)
        End Function
        
        Public Function ResetPasswordIMEI(ByVal resetPasswordIMEIRequest As IxdeNex.Business.garnevioSVC.ResetPasswordIMEIRequest) As IxdeNex.Business.garnevioSVC.ResetPasswordIMEIResult Implements IxdeNex.Business.garnevioSVC.ISSService.ResetPasswordIMEI
            Return MyBase.Channel.ResetPasswordIMEI(resetPasswordIMEIRequest)
        End Function
        
        Public Function ResetPasswordIMEIAsync(ByVal resetPasswordIMEIRequest As IxdeNex.Business.garnevioSVC.ResetPasswordIMEIRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.ResetPasswordIMEIResult) Implements IxdeNex.Business.garnevioSVC.ISSService.ResetPasswordIMEIAsync
            Return MyBase.Channel.ResetPasswordIMEIAsync(resetPasswordIMEIRequest)
        End Function
        
        Public Function ConnectLoginIMEI(ByVal connectLoginIMEIRequest As IxdeNex.Business.garnevioSVC.ConnectLoginIMEIRequest) As IxdeNex.Business.garnevioSVC.ConnectLoginIMEIResult Implements IxdeNex.Business.garnevioSVC.ISSService.ConnectLoginIMEI
            Return MyBase.Channel.ConnectLoginIMEI(connectLoginIMEIRequest)
        End Function
        
        Public Function ConnectLoginIMEIAsync(ByVal connectLoginIMEIRequest As IxdeNex.Business.garnevioSVC.ConnectLoginIMEIRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.ConnectLoginIMEIResult) Implements IxdeNex.Business.garnevioSVC.ISSService.ConnectLoginIMEIAsync
            Return MyBase.Channel.ConnectLoginIMEIAsync(connectLoginIMEIRequest)
        End Function
        
        Public Function SendMessageChatAPI(ByVal sendMessageChatAPIRequest As IxdeNex.Business.garnevioSVC.SendMessageChatAPIRequest) As IxdeNex.Business.garnevioSVC.SendMessageChatAPIResponse Implements IxdeNex.Business.garnevioSVC.ISSService.SendMessageChatAPI
            Return MyBase.Channel.SendMessageChatAPI(sendMessageChatAPIRequest)
        End Function
        
        Public Function SendMessageChatAPIAsync(ByVal sendMessageChatAPIRequest As IxdeNex.Business.garnevioSVC.SendMessageChatAPIRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.SendMessageChatAPIResponse) Implements IxdeNex.Business.garnevioSVC.ISSService.SendMessageChatAPIAsync
            Return MyBase.Channel.SendMessageChatAPIAsync(sendMessageChatAPIRequest)
        End Function
        
        Public Function SetDeleteUser(ByVal DeleteUserRequest As IxdeNex.Business.garnevioSVC.DeleteUserRequest) As IxdeNex.Business.garnevioSVC.DeleteUserResult Implements IxdeNex.Business.garnevioSVC.ISSService.SetDeleteUser
            Return MyBase.Channel.SetDeleteUser(DeleteUserRequest)
        End Function
        
        Public Function SetDeleteUserAsync(ByVal DeleteUserRequest As IxdeNex.Business.garnevioSVC.DeleteUserRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.DeleteUserResult) Implements IxdeNex.Business.garnevioSVC.ISSService.SetDeleteUserAsync
            Return MyBase.Channel.SetDeleteUserAsync(DeleteUserRequest)
        End Function
        
        Public Function GetBalanceKeys(ByVal getBalanceKeysRequest As IxdeNex.Business.garnevioSVC.GetBalanceKeysRequest) As IxdeNex.Business.garnevioSVC.GetBalanceKeysResult Implements IxdeNex.Business.garnevioSVC.ISSService.GetBalanceKeys
            Return MyBase.Channel.GetBalanceKeys(getBalanceKeysRequest)
        End Function
        
        Public Function GetBalanceKeysAsync(ByVal getBalanceKeysRequest As IxdeNex.Business.garnevioSVC.GetBalanceKeysRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.GetBalanceKeysResult) Implements IxdeNex.Business.garnevioSVC.ISSService.GetBalanceKeysAsync
            Return MyBase.Channel.GetBalanceKeysAsync(getBalanceKeysRequest)
        End Function
        
        Public Function GetIMEIXml(ByVal getIMEIXmlRequest As IxdeNex.Business.garnevioSVC.GetIMEIXmlRequest) As IxdeNex.Business.garnevioSVC.GetIMEIXmlResult Implements IxdeNex.Business.garnevioSVC.ISSService.GetIMEIXml
            Return MyBase.Channel.GetIMEIXml(getIMEIXmlRequest)
        End Function
        
        Public Function GetIMEIXmlAsync(ByVal getIMEIXmlRequest As IxdeNex.Business.garnevioSVC.GetIMEIXmlRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.GetIMEIXmlResult) Implements IxdeNex.Business.garnevioSVC.ISSService.GetIMEIXmlAsync
            Return MyBase.Channel.GetIMEIXmlAsync(getIMEIXmlRequest)
        End Function
        
        Public Function SendMessageTwilioAPI(ByVal sendMessageTwilioAPIRequest As IxdeNex.Business.garnevioSVC.SendMessageTwilioAPIRequest) As IxdeNex.Business.garnevioSVC.SendMessageTwilioAPIResponse Implements IxdeNex.Business.garnevioSVC.ISSService.SendMessageTwilioAPI
            Return MyBase.Channel.SendMessageTwilioAPI(sendMessageTwilioAPIRequest)
        End Function
        
        Public Function SendMessageTwilioAPIAsync(ByVal sendMessageTwilioAPIRequest As IxdeNex.Business.garnevioSVC.SendMessageTwilioAPIRequest) As System.Threading.Tasks.Task(Of IxdeNex.Business.garnevioSVC.SendMessageTwilioAPIResponse) Implements IxdeNex.Business.garnevioSVC.ISSService.SendMessageTwilioAPIAsync
            Return MyBase.Channel.SendMessageTwilioAPIAsync(sendMessageTwilioAPIRequest)
        End Function
    End Class
End Namespace
