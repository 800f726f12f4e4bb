' Defines serializable data-contract classes for calls to a remote service: one result that
' carries an Esito string and an array of EsitoVerificaAnagraficaExINPDAPRigaErrore rows, a tree
' in which Azienda1 holds EnteAppartenenza1 items that each hold Periodo1 items, and a request
' whose DataList holds CaratteristicheContributiveData2 items. Each class keeps its values in
' private fields behind properties. A setter raises PropertyChanged through that class's
' RaisePropertyChanged only when its comparison finds the new value different from the stored one.
' Each class also keeps unrecognized XML members in ExtensionData so they survive a read and write
' round trip. Instances share no state, and no call order is needed beyond setting properties
' before serializing.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WS_CC
    
    ''' <summary>
    ''' The serializer matches this type by the contract Name and namespace in the DataContract
    ''' attribute, not by the VB class name, so changing either string stops incoming XML from
    ''' binding to this class. SerializableAttribute also lets formatter-based serialization write
    ''' the private fields directly, and on that path the data-contract attributes play no part.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VerificaAnagraficaExINPDAPResult", [Namespace]:="http://schemas.datacontract.org/2004/07/Entities")>  _
    Public Class VerificaAnagraficaExINPDAPResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps formatter-based serialization from writing this field, so unknown
        ''' members kept from a data-contract read are dropped on that path; only the data-contract
        ''' serializer writes them back, through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter deserialization accept a stream that lacks this field,
        ''' leaving it Nothing instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EsitoField As String
        
        ''' <summary>
        ''' The array is held by reference. Replacing or editing one of its elements in place
        ''' changes what is serialized but never raises PropertyChanged, because only the RigaErrore
        ''' setter raises the event.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RigaErroreField() As EsitoVerificaAnagraficaExINPDAPRigaErrore
        
        ''' <summary>
        ''' A new instance has no subscribers, and VB's RaiseEvent does nothing when no handler is
        ''' attached, so setters are safe to call before anyone subscribes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' During a read, the data-contract serializer stores here any elements it does not
        ''' recognize, and it writes them back out on the next write, so members added by the other
        ''' side survive a round trip. The setter raises no PropertyChanged.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name given, the property name is the XML element name, so renaming Esito changes
        ''' the wire format. Without IsRequired, a missing element leaves the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Esito() As String
            Get
                Return Me.EsitoField
            End Get
            Set
                ' ReferenceEquals compares string instances, not text. Assigning an "OK" built at
                ' runtime over a different "OK" instance still raises the event, while assigning
                ' Nothing over Nothing or the same instance raises nothing.
                If (Object.ReferenceEquals(Me.EsitoField, value) <> true) Then
                    Me.EsitoField = value
                    ' The field is updated before the event fires, so a handler that reads Esito
                    ' sees the new value.
                    Me.RaisePropertyChanged("Esito")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Has the same name-to-element rule as Esito, and each array element is serialized using
        ''' the EsitoVerificaAnagraficaExINPDAPRigaErrore contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RigaErrore() As EsitoVerificaAnagraficaExINPDAPRigaErrore()
            Get
                Return Me.RigaErroreField
            End Get
            Set
                ' Reference comparison here means that assigning a new array with identical
                ' contents still raises the event, and that assigning back the same array after
                ' editing it raises nothing.
                If (Object.ReferenceEquals(Me.RigaErroreField, value) <> true) Then
                    Me.RigaErroreField = value
                    Me.RaisePropertyChanged("RigaErrore")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the single path every setter in the class uses. The property name is passed as a
        ''' literal string, so renaming a property without updating its string leaves handlers that
        ''' filter by name listening for a name that is never sent.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Each instance is one row in the RigaErrore array of VerificaAnagraficaExINPDAPResult. Every
    ''' member is an optional data member, so an element missing from the XML leaves a string field
    ''' Nothing and a Date field at Date.MinValue.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EsitoVerificaAnagraficaExINPDAPRigaErrore", [Namespace]:="http://schemas.datacontract.org/2004/07/Entities")>  _
    Public Class EsitoVerificaAnagraficaExINPDAPRigaErrore
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CFAzienda_APPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CFAzienda_DICHField As String
        
        ''' <summary>
        ''' Date is a value type, so an absent element leaves Date.MinValue, and code cannot tell an
        ''' unset date from a real MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataFineField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataInizioField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdRigaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MeseField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MotivoErroreField As String
        
        ''' <summary>
        ''' Together with PRGAZIENDA_DICHField, this sits alongside the two CFAzienda fields as one
        ''' _APP/_DICH pair each, and nothing in this class relates the values of a pair to each
        ''' other.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PRGAZIENDA_APPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PRGAZIENDA_DICHField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Works the same as ExtensionData in VerificaAnagraficaExINPDAPResult: unknown elements of
        ''' an error row are kept here and written back on the next write.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Anno() As String
            Get
                Return Me.AnnoField
            End Get
            Set
                ' Uses the same reference comparison as the other string setters, so an equal-text
                ' string from a different instance still raises the event.
                If (Object.ReferenceEquals(Me.AnnoField, value) <> true) Then
                    Me.AnnoField = value
                    Me.RaisePropertyChanged("Anno")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CFAzienda_APP() As String
            Get
                Return Me.CFAzienda_APPField
            End Get
            Set
                ' CFAzienda_APP and CFAzienda_DICH are independent members; setting one never
                ' touches the other or raises the other's event.
                If (Object.ReferenceEquals(Me.CFAzienda_APPField, value) <> true) Then
                    Me.CFAzienda_APPField = value
                    Me.RaisePropertyChanged("CFAzienda_APP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CFAzienda_DICH() As String
            Get
                Return Me.CFAzienda_DICHField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CFAzienda_DICHField, value) <> true) Then
                    Me.CFAzienda_DICHField = value
                    Me.RaisePropertyChanged("CFAzienda_DICH")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataFine() As Date
            Get
                Return Me.DataFineField
            End Get
            Set
                ' Date.Equals compares only the tick count and ignores Kind. If the stored value
                ' has Kind Unspecified and the same instant is assigned with Kind Utc, Equals
                ' returns True, the field keeps Kind Unspecified and no event is raised.
                If (Me.DataFineField.Equals(value) <> true) Then
                    Me.DataFineField = value
                    Me.RaisePropertyChanged("DataFine")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataInizio() As Date
            Get
                Return Me.DataInizioField
            End Get
            Set
                ' Follows the same tick-only comparison as DataFine, and nothing here checks that
                ' DataInizio falls on or before DataFine.
                If (Me.DataInizioField.Equals(value) <> true) Then
                    Me.DataInizioField = value
                    Me.RaisePropertyChanged("DataInizio")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IdRiga() As String
            Get
                Return Me.IdRigaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IdRigaField, value) <> true) Then
                    Me.IdRigaField = value
                    ' IdRiga is held as a string, so any numbering is compared and serialized as
                    ' text with no numeric check.
                    Me.RaisePropertyChanged("IdRiga")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Mese() As String
            Get
                Return Me.MeseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MeseField, value) <> true) Then
                    Me.MeseField = value
                    ' Mese, like Anno, is a free string; the setter accepts any text or Nothing
                    ' without validating it.
                    Me.RaisePropertyChanged("Mese")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MotivoErrore() As String
            Get
                Return Me.MotivoErroreField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MotivoErroreField, value) <> true) Then
                    Me.MotivoErroreField = value
                    ' The text is stored exactly as given, and the row does not build or change
                    ' it.
                    Me.RaisePropertyChanged("MotivoErrore")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PRGAZIENDA_APP() As String
            Get
                Return Me.PRGAZIENDA_APPField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PRGAZIENDA_APPField, value) <> true) Then
                    Me.PRGAZIENDA_APPField = value
                    ' Follows the same reference-compare-then-raise pattern as the other string
                    ' setters in this row.
                    Me.RaisePropertyChanged("PRGAZIENDA_APP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PRGAZIENDA_DICH() As String
            Get
                Return Me.PRGAZIENDA_DICHField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PRGAZIENDA_DICHField, value) <> true) Then
                    Me.PRGAZIENDA_DICHField = value
                    Me.RaisePropertyChanged("PRGAZIENDA_DICH")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This is the row's own copy of the notifier. Handlers attached to a parent
        ''' VerificaAnagraficaExINPDAPResult are not told when a row changes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The contract name "Azienda" differs from the VB name Azienda1, so the serializer binds by
    ''' that Name and namespace. Every member has IsRequired:=true, so reading XML that lacks any of
    ''' these elements throws a SerializationException rather than leaving a default. This is the
    ''' top of the Azienda1 → EnteAppartenenza1 → Periodo1 tree.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Azienda", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerVal"& _ 
        "DMAPortService2")>  _
    Public Class Azienda1
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has the same NonSerialized handling as in the other classes: unknown members survive a
        ''' data-contract round trip but not formatter serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The backing names end in FieldField because the public property names already end in
        ''' Field, and those property names are what appear as XML element names.
        ''' </summary>
        Private annoMeseDenunciaFieldField As String
        
        Private cFAziendaFieldField As String
        
        ''' <summary>
        ''' Each element is serialized with the EnteAppartenenza contract; the array itself is held
        ''' by reference, as in the other classes.
        ''' </summary>
        Private enteAppartenenzaFieldField() As EnteAppartenenza1
        
        Private esitoVerificaTrasmissibilitaFieldField As EsitoVerificaTrasmissibilita1
        
        ''' <summary>
        ''' This Boolean is a separate required member. Nothing in the class sets it when
        ''' esitoVerificaTrasmissibilitaField changes, so a caller must keep the two consistent, and
        ''' both are always written.
        ''' </summary>
        Private esitoVerificaTrasmissibilitaFieldSpecifiedField As Boolean
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        Private pRGAZIENDAFieldField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With IsRequired:=true, reading throws if the element is absent. Because EmitDefaultValue
        ''' stays at its default of true, writing always emits the element, even when the value is
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property annoMeseDenunciaField() As String
            Get
                Return Me.annoMeseDenunciaFieldField
            End Get
            Set
                ' Uses the same reference comparison as the string setters elsewhere, so equal
                ' text from another instance still raises the event.
                If (Object.ReferenceEquals(Me.annoMeseDenunciaFieldField, value) <> true) Then
                    Me.annoMeseDenunciaFieldField = value
                    Me.RaisePropertyChanged("annoMeseDenunciaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property cFAziendaField() As String
            Get
                Return Me.cFAziendaFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.cFAziendaFieldField, value) <> true) Then
                    Me.cFAziendaFieldField = value
                    Me.RaisePropertyChanged("cFAziendaField")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With IsRequired, the element must be present when reading, but an empty array or a nil
        ''' element can still arrive, so code walking the tree should handle both.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property enteAppartenenzaField() As EnteAppartenenza1()
            Get
                Return Me.enteAppartenenzaFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.enteAppartenenzaFieldField, value) <> true) Then
                    Me.enteAppartenenzaFieldField = value
                    Me.RaisePropertyChanged("enteAppartenenzaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property esitoVerificaTrasmissibilitaField() As EsitoVerificaTrasmissibilita1
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldField
            End Get
            Set
                ' Unlike the string setters, this one calls Equals on the stored field, so it
                ' compares values rather than references.
                If (Me.esitoVerificaTrasmissibilitaFieldField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property esitoVerificaTrasmissibilitaFieldSpecified() As Boolean
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldSpecifiedField
            End Get
            Set
                ' A new instance starts at False, so assigning False raises nothing; assigning
                ' True raises the event once, and assigning True again raises nothing.
                If (Me.esitoVerificaTrasmissibilitaFieldSpecifiedField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldSpecifiedField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaFieldSpecified")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property motivoNonTrasmissibilitaField() As String
            Get
                Return Me.motivoNonTrasmissibilitaFieldField
            End Get
            Set
                ' On an Azienda1 this value is independent of the same-named member on each
                ' EnteAppartenenza1 and Periodo1 below it; nothing copies it between levels.
                If (Object.ReferenceEquals(Me.motivoNonTrasmissibilitaFieldField, value) <> true) Then
                    Me.motivoNonTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("motivoNonTrasmissibilitaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property pRGAZIENDAField() As String
            Get
                Return Me.pRGAZIENDAFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.pRGAZIENDAFieldField, value) <> true) Then
                    Me.pRGAZIENDAFieldField = value
                    Me.RaisePropertyChanged("pRGAZIENDAField")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers attached here are told only about Azienda1's own members, never about changes
        ''' inside the EnteAppartenenza1 or Periodo1 objects it holds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the middle level of the tree, with contract name "EnteAppartenenza". All members are
    ''' required on read, just as in Azienda1, and it repeats the cFAzienda, pRGAZIENDA and
    ''' motivoNonTrasmissibilita names as separate values of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EnteAppartenenza", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerVal"& _ 
        "DMAPortService2")>  _
    Public Class EnteAppartenenza1
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This field is separate from Azienda1's field of the same name; the class does not
        ''' enforce that the two match.
        ''' </summary>
        Private cFAziendaFieldField As String
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        Private pRGAZIENDAFieldField As String
        
        ''' <summary>
        ''' Each element is serialized with the Periodo contract, and the array is compared by
        ''' reference in its setter.
        ''' </summary>
        Private periodoFieldField() As Periodo1
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property cFAziendaField() As String
            Get
                Return Me.cFAziendaFieldField
            End Get
            Set
                ' Uses the same reference comparison as in Azienda1: a new string instance with
                ' the same text still triggers PropertyChanged.
                If (Object.ReferenceEquals(Me.cFAziendaFieldField, value) <> true) Then
                    Me.cFAziendaFieldField = value
                    Me.RaisePropertyChanged("cFAziendaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property motivoNonTrasmissibilitaField() As String
            Get
                Return Me.motivoNonTrasmissibilitaFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.motivoNonTrasmissibilitaFieldField, value) <> true) Then
                    Me.motivoNonTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("motivoNonTrasmissibilitaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property pRGAZIENDAField() As String
            Get
                Return Me.pRGAZIENDAFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.pRGAZIENDAFieldField, value) <> true) Then
                    Me.pRGAZIENDAFieldField = value
                    Me.RaisePropertyChanged("pRGAZIENDAField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property periodoField() As Periodo1()
            Get
                Return Me.periodoFieldField
            End Get
            Set
                ' Replacing the array raises the event, while adding or editing Periodo1 items
                ' inside the existing array does not.
                If (Object.ReferenceEquals(Me.periodoFieldField, value) <> true) Then
                    Me.periodoFieldField = value
                    Me.RaisePropertyChanged("periodoField")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Notifies only about this level's members; a change inside a Periodo1 is raised on that
        ''' Periodo1 alone.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' This is the leaf of the tree, with contract name "Periodo". It pairs a value with its
    ''' Specified flag, as Azienda1 does, adds two required Dates, and requires every element on
    ''' read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Periodo", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAP"& _ 
        "ortService2")>  _
    Public Class Periodo1
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Has the same Equals-based setter as in Azienda1, and the Specified flag below is
        ''' likewise not updated automatically.
        ''' </summary>
        Private esitoVerificaTrasmissibilitaFieldField As EsitoVerificaTrasmissibilita1
        
        ''' <summary>
        ''' Is set on its own; callers must keep it consistent with
        ''' esitoVerificaTrasmissibilitaField.
        ''' </summary>
        Private esitoVerificaTrasmissibilitaFieldSpecifiedField As Boolean
        
        ''' <summary>
        ''' As a required Date member, this is always written; if never set, it goes out as
        ''' Date.MinValue.
        ''' </summary>
        Private giornoFineFieldField As Date
        
        Private giornoInizioFieldField As Date
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property esitoVerificaTrasmissibilitaField() As EsitoVerificaTrasmissibilita1
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldField
            End Get
            Set
                If (Me.esitoVerificaTrasmissibilitaFieldField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property esitoVerificaTrasmissibilitaFieldSpecified() As Boolean
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldSpecifiedField
            End Get
            Set
                If (Me.esitoVerificaTrasmissibilitaFieldSpecifiedField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldSpecifiedField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaFieldSpecified")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property giornoFineField() As Date
            Get
                Return Me.giornoFineFieldField
            End Get
            Set
                ' Date.Equals ignores Kind, so assigning the same instant with a different Kind
                ' leaves the old Kind stored and raises no event.
                If (Me.giornoFineFieldField.Equals(value) <> true) Then
                    Me.giornoFineFieldField = value
                    Me.RaisePropertyChanged("giornoFineField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property giornoInizioField() As Date
            Get
                Return Me.giornoInizioFieldField
            End Get
            Set
                ' Nothing in this class checks that giornoInizioField falls on or before
                ' giornoFineField.
                If (Me.giornoInizioFieldField.Equals(value) <> true) Then
                    Me.giornoInizioFieldField = value
                    Me.RaisePropertyChanged("giornoInizioField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property motivoNonTrasmissibilitaField() As String
            Get
                Return Me.motivoNonTrasmissibilitaFieldField
            End Get
            Set
                ' Uses the same reference comparison as the other string setters, so equal text
                ' held in a different instance raises the event.
                If (Object.ReferenceEquals(Me.motivoNonTrasmissibilitaFieldField, value) <> true) Then
                    Me.motivoNonTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("motivoNonTrasmissibilitaField")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' This is a request contract in a different namespace from the result types above; the
    ''' namespace and Name must match the service's exactly or the request elements will not bind.
    ''' Its members are optional, unlike the Azienda1 tree.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetCaratteristicheContributiveRequest2", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class GetCaratteristicheContributiveRequest2
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' When never set, the array is Nothing. It is then written as a nil element rather than as
        ''' an empty list.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataListField() As CaratteristicheContributiveData2
        
        ''' <summary>
        ''' As a value type, this defaults to False and is always written, so an unset request
        ''' cannot be told apart from an explicit False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RichiestaDettaglioSospensioniField As Boolean
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataList() As CaratteristicheContributiveData2()
            Get
                Return Me.DataListField
            End Get
            Set
                ' Only replacing the array raises the event; editing the
                ' CaratteristicheContributiveData2 items inside it does not.
                If (Object.ReferenceEquals(Me.DataListField, value) <> true) Then
                    Me.DataListField = value
                    Me.RaisePropertyChanged("DataList")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RichiestaDettaglioSospensioni() As Boolean
            Get
                Return Me.RichiestaDettaglioSospensioniField
            End Get
            Set
                ' Because the value starts at False, assigning False on a new instance raises
                ' nothing.
                If (Me.RichiestaDettaglioSospensioniField.Equals(value) <> true) Then
                    Me.RichiestaDettaglioSospensioniField = value
                    Me.RaisePropertyChanged("RichiestaDettaglioSospensioni")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Each instance is one element of the request's DataList, holding a Matricola string and two
    ''' Integer period bounds, all optional.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CaratteristicheContributiveData2", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class CaratteristicheContributiveData2
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MatricolaField As String
        
        ''' <summary>
        ''' An Integer that is absent from the XML reads as 0, and nothing here checks that
        ''' PeriodoCompetenzaInizio is no greater than PeriodoCompetenzaFine.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PeriodoCompetenzaFineField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PeriodoCompetenzaInizioField As Integer
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricola() As String
            Get
                Return Me.MatricolaField
            End Get
            Set
                ' Matricola uses the same reference-compare-then-raise pattern as the other string
                ' setters.
                If (Object.ReferenceEquals(Me.MatricolaField, value) <> true) Then
                    Me.MatricolaField = value
                    Me.RaisePropertyChanged("Matricola")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PeriodoCompetenzaFine() As Integer
            Get
                Return Me.PeriodoCompetenzaFineField
            End Get
            Set
                ' Integer.Equals compares values. On a new instance, assigning 0 raises nothing;
                ' assigning 5 raises the event once, and assigning 5 again raises nothing.
                If (Me.PeriodoCompetenzaFineField.Equals(value) <> true) Then
                    Me.PeriodoCompetenzaFineField = value
                    Me.RaisePropertyChanged("PeriodoCompetenzaFine")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PeriodoCompetenzaInizio() As Integer
            Get
                Return Me.PeriodoCompetenzaInizioField
            End Get
            Set
                ' Follows the same value comparison as PeriodoCompetenzaFine, with 0 as the
                ' starting value.
                If (Me.PeriodoCompetenzaInizioField.Equals(value) <> true) Then
                    Me.PeriodoCompetenzaInizioField = value
                    Me.RaisePropertyChanged("PeriodoCompetenzaInizio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers attached to the parent GetCaratteristicheContributiveRequest2 do not hear about
        ''' changes here, since each item raises its own PropertyChanged.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
