Namespace syroLor.Service
    
    ''' <summary>
    ''' Last known position of a driver (GetDriverPosition, GetDrivePositionAll). The service side is a
    ''' [Serializable] class, so the members carry its field names with the leading underscore.
    ''' _Lat and _Lng are text, as in the root Position class they are copied into.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Position", [Namespace]:="http://schemas.datacontract.org/2004/07/syroLor"),  _
     System.SerializableAttribute()>  _
    Public Class Position
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds data members the service sent that this class does not declare, so a received
        ''' Position that is sent back keeps them. NonSerialized keeps this holder out of the binary
        ''' serialization that the Serializable attribute otherwise allows.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Each backing field carries a Field suffix so the public property can use the service's
        ''' member name, underscore included, as the data member name on the wire.
        ''' </summary>
        Private _LatField As String
        
        Private _LngField As String
        
        ''' <summary>
        ''' An unset Date holds Date.MinValue, which is also what a new instance reports before
        ''' deserialization fills it.
        ''' </summary>
        Private _DatetimeField As Date
        
        Private _TituloField As String
        
        Private _StatusField As String
        
        Private _CodGarnevioField As String
        
        ''' <summary>
        ''' The five Taxi flags are independent Booleans. Nothing in this class keeps them mutually
        ''' exclusive, so a position can have several of them set or none.
        ''' </summary>
        Private _TaxiComumField As Boolean
        
        Private _TaxiCadeiranteField As Boolean
        
        Private _TaxiExecutivoField As Boolean
        
        Private _TaxiMulherField As Boolean
        
        Private _TaxiCamionetaField As Boolean
        
        ''' <summary>
        ''' Browsable(false) hides this holder from property grids, and it is not a data member
        ''' itself.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes DataContractSerializer reject an incoming Position that lacks the _Lat
        ''' element. The same applies to every data member of this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Lat() As String
            Get
                Return Me._LatField
            End Get
            Set
                ' Strings are compared by reference. Assigning an equal string from another
                ' instance still stores it and raises PropertyChanged; only the same instance, or
                ' Nothing over Nothing, is skipped.
                If (Object.ReferenceEquals(Me._LatField, value) <> true) Then
                    Me._LatField = value
                    Me.RaisePropertyChanged("_Lat")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Lng() As String
            Get
                Return Me._LngField
            End Get
            Set
                ' _Lng is text, like _Lat, so any parsing into a coordinate is left to the code
                ' that reads it.
                If (Object.ReferenceEquals(Me._LngField, value) <> true) Then
                    Me._LngField = value
                    Me.RaisePropertyChanged("_Lng")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Datetime() As Date
            Get
                Return Me._DatetimeField
            End Get
            Set
                ' Value types use Equals, so assigning the same Date again raises nothing.
                ' DateTime.Equals compares ticks only, so a value that differs just in Kind (Utc
                ' versus Local with identical ticks) counts as unchanged and is not stored.
                If (Me._DatetimeField.Equals(value) <> true) Then
                    Me._DatetimeField = value
                    Me.RaisePropertyChanged("_Datetime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Titulo() As String
            Get
                Return Me._TituloField
            End Get
            Set
                If (Object.ReferenceEquals(Me._TituloField, value) <> true) Then
                    Me._TituloField = value
                    Me.RaisePropertyChanged("_Titulo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Status() As String
            Get
                Return Me._StatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me._StatusField, value) <> true) Then
                    Me._StatusField = value
                    Me.RaisePropertyChanged("_Status")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CodGarnevio() As String
            Get
                Return Me._CodGarnevioField
            End Get
            Set
                If (Object.ReferenceEquals(Me._CodGarnevioField, value) <> true) Then
                    Me._CodGarnevioField = value
                    Me.RaisePropertyChanged("_CodGarnevio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _TaxiComum() As Boolean
            Get
                Return Me._TaxiComumField
            End Get
            Set
                ' Setting a flag to its current value does nothing: the field is not written and
                ' no event is raised.
                If (Me._TaxiComumField.Equals(value) <> true) Then
                    Me._TaxiComumField = value
                    Me.RaisePropertyChanged("_TaxiComum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _TaxiCadeirante() As Boolean
            Get
                Return Me._TaxiCadeiranteField
            End Get
            Set
                If (Me._TaxiCadeiranteField.Equals(value) <> true) Then
                    Me._TaxiCadeiranteField = value
                    Me.RaisePropertyChanged("_TaxiCadeirante")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _TaxiExecutivo() As Boolean
            Get
                Return Me._TaxiExecutivoField
            End Get
            Set
                If (Me._TaxiExecutivoField.Equals(value) <> true) Then
                    Me._TaxiExecutivoField = value
                    Me.RaisePropertyChanged("_TaxiExecutivo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _TaxiMulher() As Boolean
            Get
                Return Me._TaxiMulherField
            End Get
            Set
                If (Me._TaxiMulherField.Equals(value) <> true) Then
                    Me._TaxiMulherField = value
                    Me.RaisePropertyChanged("_TaxiMulher")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _TaxiCamioneta() As Boolean
            Get
                Return Me._TaxiCamionetaField
            End Get
            Set
                If (Me._TaxiCamionetaField.Equals(value) <> true) Then
                    Me._TaxiCamionetaField = value
                    Me.RaisePropertyChanged("_TaxiCamioneta")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers receive the property names exactly as the setters pass them, underscore
        ''' included. Renaming a property means updating its string too, because nothing ties the
        ''' two together.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters work on an instance
            ' with no handlers. Handlers run synchronously on the thread doing the assignment.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
