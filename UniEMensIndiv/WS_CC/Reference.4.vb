' Declares six serializable data-contract classes that carry data between this client and remote
' services: a consumer identity and key, a component with its payload and hash, a response with a
' code, message and result, a file download response, and a request/response pair for a news
' listing. Every class follows one pattern: private backing fields hold the state, and public
' properties marked as data members are what the DataContractSerializer reads and writes. Each of
' those setters raises PropertyChanged only when its own comparison finds the value changed.
' ExtensionData keeps incoming elements that have no matching member, so they survive a
' read-modify-send round trip. With Option Strict Off, implicit narrowing conversions and late
' binding are allowed, so type mismatches in assignments surface at run time rather than at
' compile time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WS_CC
    
    ''' <summary>
    ''' The wire element name and XML namespace come from the Name and Namespace arguments, not from
    ''' the VB class name. Renaming the class is harmless, but changing either argument stops
    ''' messages from matching the contract. SerializableAttribute also lets formatter-based
    ''' serializers handle the type, which is why the fields carry NonSerialized and OptionalField
    ''' markers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Consumer", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class Consumer
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from formatter-based serialization, because only the DataContractSerializer
        ''' fills and reads the extension data.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept a stream that lacks this field
        ''' instead of throwing. The field is then left at its default, Nothing for a string.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdentityField As String
        
        ''' <summary>
        ''' Identity and Key are independent strings. The class neither requires nor validates
        ''' either one, so both may be Nothing after deserializing a message that omits them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeyField As String
        
        ''' <summary>
        ''' The serializer stores here any incoming elements with no matching data member, and
        ''' writes them back out when the object is serialized again. This lets a message from a
        ''' newer contract pass through without losing data. Browsable(False) hides the property
        ''' from property grids and designers.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data members, this setter has no change check and raises no
                ' notification; the serializer assigns it directly.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The DataMember attribute sits on the property rather than the field, so the serializer
        ''' goes through the getter and setter and the setter runs during deserialization too. No
        ''' handler is subscribed to a freshly created instance at that point, so nothing observes
        ''' those notifications. With no Order given, members are written alphabetically, Identity
        ''' before Key.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Identity() As String
            Get
                Return Me.IdentityField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning the same instance
                ' is ignored, and so is assigning Nothing over Nothing. Assigning a different
                ' instance holding identical text still counts as a change and raises the event.
                If (Object.ReferenceEquals(Me.IdentityField, value) <> true) Then
                    Me.IdentityField = value
                    Me.RaisePropertyChanged("Identity")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Key() As String
            Get
                Return Me.KeyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.KeyField, value) <> true) Then
                    Me.KeyField = value
                    Me.RaisePropertyChanged("Key")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Binding code and other listeners subscribe here; the class itself never handles its own
        ''' notifications.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can raise notifications for properties it adds. A VB
        ''' RaiseEvent does nothing when no handler is subscribed, so no null check is needed before
        ''' raising.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is always this instance, and the event carries exactly the text the
            ' setter passed. The literal names in the setters must match the property names,
            ' because binding code matches on that text.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The members are written alphabetically on the wire: Collection, Data, Hash, ID, Length,
    ''' SourcePath, Version. Adding a member shifts its place in that sequence, so the order the
    ''' service expects can change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Component", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class Component
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CollectionField As String
        
        ''' <summary>
        ''' The byte array is held by reference, and the getter returns that same array. A caller
        ''' that edits its contents in place changes this object's data without raising
        ''' PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataField() As Byte
        
        ''' <summary>
        ''' Hash is stored independently of Data; nothing in this class computes it or checks it
        ''' against the payload.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HashField() As Byte
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IDField As Long
        
        ''' <summary>
        ''' Length is a separate value as well. The class neither derives it from Data nor keeps the
        ''' two in step, so they can disagree.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LengthField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SourcePathField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersionField As String
        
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
        Public Property Collection() As String
            Get
                Return Me.CollectionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CollectionField, value) <> true) Then
                    Me.CollectionField = value
                    Me.RaisePropertyChanged("Collection")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Data() As Byte()
            Get
                Return Me.DataField
            End Get
            Set
                ' Arrays are compared by reference. Passing a new array with the same bytes counts
                ' as a change and raises "Data". Passing back the array obtained from the getter
                ' after editing it raises nothing.
                If (Object.ReferenceEquals(Me.DataField, value) <> true) Then
                    Me.DataField = value
                    Me.RaisePropertyChanged("Data")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Hash() As Byte()
            Get
                Return Me.HashField
            End Get
            Set
                If (Object.ReferenceEquals(Me.HashField, value) <> true) Then
                    Me.HashField = value
                    Me.RaisePropertyChanged("Hash")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ID() As Long
            Get
                Return Me.IDField
            End Get
            Set
                ' Long uses value equality, so assigning the current number does nothing. On a new
                ' instance ID is 0: setting 0 raises nothing, while setting 5 raises "ID" once and
                ' a second 5 raises nothing.
                If (Me.IDField.Equals(value) <> true) Then
                    Me.IDField = value
                    Me.RaisePropertyChanged("ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Length() As Long
            Get
                Return Me.LengthField
            End Get
            Set
                If (Me.LengthField.Equals(value) <> true) Then
                    Me.LengthField = value
                    Me.RaisePropertyChanged("Length")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SourcePath() As String
            Get
                Return Me.SourcePathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SourcePathField, value) <> true) Then
                    Me.SourcePathField = value
                    Me.RaisePropertyChanged("SourcePath")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Version() As String
            Get
                Return Me.VersionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VersionField, value) <> true) Then
                    Me.VersionField = value
                    Me.RaisePropertyChanged("Version")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Code, Message and Result are stored side by side. No method here derives one from another or
    ''' enforces that they agree.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ComponentResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class ComponentResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The default is 0. When a deserialized message omits Code, reading it gives 0, which
        ''' cannot be told apart from an explicit 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodeField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ReturnType
        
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
        Public Property Code() As Integer
            Get
                Return Me.CodeField
            End Get
            Set
                If (Me.CodeField.Equals(value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                ' Message follows the reference rule for strings. A rebuilt string with the same
                ' text raises "Message" again, even though nothing visible changed.
                If (Object.ReferenceEquals(Me.MessageField, value) <> true) Then
                    Me.MessageField = value
                    Me.RaisePropertyChanged("Message")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As ReturnType
            Get
                Return Me.ResultField
            End Get
            Set
                ' Unlike the string and array members, Result is compared by calling Equals on the
                ' stored value. Assigning a value equal to the current one therefore raises
                ' nothing.
                If (Me.ResultField.Equals(value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds the file bytes together with size, checksum, timestamp, a version string, a result and
    ''' an error message. The class stores each one independently, and nothing here checks one
    ''' against another.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DownloadResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class DownloadResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorMessageField As String
        
        ''' <summary>
        ''' The checksum is held as a string, unlike the byte-array hash on Component. Nothing in
        ''' this class computes or verifies it against FileData.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileCheckSumField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileDataField() As Byte
        
        ''' <summary>
        ''' FileSize is not derived from FileData. A caller that needs the actual byte count can
        ''' compare it with FileData.Length, which is unavailable when FileData is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FileSizeField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As DownloadResult
        
        ''' <summary>
        ''' When the message omits the timestamp, it stays at the Date default, the minimum date
        ''' value. That is indistinguishable from a timestamp deliberately set to that value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TimestampField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VersCtrlField As String
        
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
        Public Property ErrorMessage() As String
            Get
                Return Me.ErrorMessageField
            End Get
            Set
                ' ErrorMessage and Result are set separately; the class never fills one from the
                ' other.
                If (Object.ReferenceEquals(Me.ErrorMessageField, value) <> true) Then
                    Me.ErrorMessageField = value
                    Me.RaisePropertyChanged("ErrorMessage")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileCheckSum() As String
            Get
                Return Me.FileCheckSumField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FileCheckSumField, value) <> true) Then
                    Me.FileCheckSumField = value
                    Me.RaisePropertyChanged("FileCheckSum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileData() As Byte()
            Get
                Return Me.FileDataField
            End Get
            Set
                ' The same reference semantics as Component.Data apply. In-place edits to the
                ' returned array go unnoticed by PropertyChanged.
                If (Object.ReferenceEquals(Me.FileDataField, value) <> true) Then
                    Me.FileDataField = value
                    Me.RaisePropertyChanged("FileData")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileSize() As Long
            Get
                Return Me.FileSizeField
            End Get
            Set
                If (Me.FileSizeField.Equals(value) <> true) Then
                    Me.FileSizeField = value
                    Me.RaisePropertyChanged("FileSize")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As DownloadResult
            Get
                Return Me.ResultField
            End Get
            Set
                If (Me.ResultField.Equals(value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Timestamp() As Date
            Get
                Return Me.TimestampField
            End Get
            Set
                ' Date.Equals compares ticks only and ignores Kind. Assigning the same instant
                ' with Utc instead of Local Kind raises nothing, and because the assignment sits
                ' inside the If, the old Kind stays stored.
                If (Me.TimestampField.Equals(value) <> true) Then
                    Me.TimestampField = value
                    Me.RaisePropertyChanged("Timestamp")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VersCtrl() As String
            Get
                Return Me.VersCtrlField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VersCtrlField, value) <> true) Then
                    Me.VersCtrlField = value
                    Me.RaisePropertyChanged("VersCtrl")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The contract namespace differs from the four classes above, so these two classes belong to a
    ''' separate schema. Every field is nullable or a reference, so each one can be left unset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="NewsAvvisiRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/WSFaqNewsAvvisi")>  _
    Public Class NewsAvvisiRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so an unset date is distinct from the minimum date. The DataContractSerializer
        ''' writes an unset value as a nil element instead of a date.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataFineVisualizzazioneField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataInizioVisualizzazioneField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private idApplicazioneField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tipoField As String
        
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
        Public Property dataFineVisualizzazione() As System.Nullable(Of Date)
            Get
                Return Me.dataFineVisualizzazioneField
            End Get
            Set
                ' Nullable equality treats two empty values as equal, so setting Nothing over
                ' Nothing is ignored. Moving between Nothing and a date counts as a change, and
                ' two dates compare by ticks as Date.Equals does.
                If (Me.dataFineVisualizzazioneField.Equals(value) <> true) Then
                    Me.dataFineVisualizzazioneField = value
                    Me.RaisePropertyChanged("dataFineVisualizzazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property dataInizioVisualizzazione() As System.Nullable(Of Date)
            Get
                Return Me.dataInizioVisualizzazioneField
            End Get
            Set
                If (Me.dataInizioVisualizzazioneField.Equals(value) <> true) Then
                    Me.dataInizioVisualizzazioneField = value
                    Me.RaisePropertyChanged("dataInizioVisualizzazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property idApplicazione() As System.Nullable(Of Integer)
            Get
                Return Me.idApplicazioneField
            End Get
            Set
                ' The same nullable rule applies to the integer. Going from Nothing to 3 raises
                ' "idApplicazione", 3 to 3 raises nothing, and 3 to Nothing raises it again.
                If (Me.idApplicazioneField.Equals(value) <> true) Then
                    Me.idApplicazioneField = value
                    Me.RaisePropertyChanged("idApplicazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tipo() As String
            Get
                Return Me.tipoField
            End Get
            Set
                ' Any string is accepted, including Nothing and the empty string; the class
                ' applies no list of allowed values.
                If (Object.ReferenceEquals(Me.tipoField, value) <> true) Then
                    Me.tipoField = value
                    Me.RaisePropertyChanged("tipo")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries an outcome code and description, both as strings, plus an array of items and a total
    ''' count. The class keeps no rule linking the outcome to whether items are present.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="NewsAvvisiResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WSFaqNewsAvvisi")>  _
    Public Class NewsAvvisiResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodiceEsitoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescrizioneEsitoField As String
        
        ''' <summary>
        ''' The array stays Nothing when the message omits it. Iterating it without a Nothing check
        ''' then throws.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ElencoDatiNewsAvvisiField() As DatiNewsAvviso
        
        ''' <summary>
        ''' NumeroTotaleOccorrenze is a separate integer. Nothing here ties it to the array length,
        ''' so a response can report a total different from the items it actually carries.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NumeroTotaleOccorrenzeField As Integer
        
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
        Public Property CodiceEsito() As String
            Get
                Return Me.CodiceEsitoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodiceEsitoField, value) <> true) Then
                    Me.CodiceEsitoField = value
                    Me.RaisePropertyChanged("CodiceEsito")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DescrizioneEsito() As String
            Get
                Return Me.DescrizioneEsitoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescrizioneEsitoField, value) <> true) Then
                    Me.DescrizioneEsitoField = value
                    Me.RaisePropertyChanged("DescrizioneEsito")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ElencoDatiNewsAvvisi() As DatiNewsAvviso()
            Get
                Return Me.ElencoDatiNewsAvvisiField
            End Get
            Set
                ' Replacing the whole array raises "ElencoDatiNewsAvvisi". Replacing an element
                ' inside the existing array raises nothing, because only the array reference is
                ' compared.
                If (Object.ReferenceEquals(Me.ElencoDatiNewsAvvisiField, value) <> true) Then
                    Me.ElencoDatiNewsAvvisiField = value
                    Me.RaisePropertyChanged("ElencoDatiNewsAvvisi")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NumeroTotaleOccorrenze() As Integer
            Get
                Return Me.NumeroTotaleOccorrenzeField
            End Get
            Set
                ' Integer value comparison applies. The default is 0, so assigning 0 to a fresh
                ' instance raises no notification.
                If (Me.NumeroTotaleOccorrenzeField.Equals(value) <> true) Then
                    Me.NumeroTotaleOccorrenzeField = value
                    Me.RaisePropertyChanged("NumeroTotaleOccorrenze")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
