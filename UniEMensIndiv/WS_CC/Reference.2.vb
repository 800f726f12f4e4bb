' Defines the message types that a remote service exchanges as serialized XML, and how each type
' survives a round trip through serialization. Two response wrappers each hold one array:
' GetCaratteristicheContributiveResponse holds CarContrUniEmens records and
' GetUnitaOperativeResponse holds UnitaOperativa records. Azienda nests deeper. It holds an
' EnteAppartenenza array, each entry holds a Periodo array, and an EsitoVerificaTrasmissibilita
' value and a motivoNonTrasmissibilitaField string appear at several levels. Every class keeps
' undeclared incoming XML in ExtensionData so that it can be written back out. Every data-member
' setter raises PropertyChanged only when the new value differs from the stored one, by reference
' for strings and arrays and by Equals otherwise.
Namespace WS_CC
    
    ''' <summary>
    ''' The DataContract Name and Namespace, not the class name, set the XML type name and namespace
    ''' that the serializer matches. Renaming the class therefore leaves the wire format unchanged,
    ''' but editing either attribute argument stops messages from matching. Serializable also admits
    ''' the runtime formatters, which honour the NonSerialized and OptionalField markers below.
    ''' DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetCaratteristicheContributiveResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class GetCaratteristicheContributiveResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members found in incoming XML that this contract does not declare, so the
        ''' DataContractSerializer can write them back when this object is serialized again.
        ''' NonSerialized keeps the field out of the runtime formatter stream.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a runtime-formatter stream that lacks this field deserialize without
        ''' error, leaving the array Nothing. Callers must therefore handle a null array as well as
        ''' an empty one.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private carContrUniEmensListField() As CarContrUniEmens
        
        ''' <summary>
        ''' Browsable(False) hides this member from property grids and designers. Unlike the data
        ''' members, its setter raises no PropertyChanged, so replacing extension data goes unseen
        ''' by listeners.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns the stored ExtensionDataObject itself. Assigning it to another instance
                ' makes that instance write the same unknown members on its next serialization.
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The DataMember has no Name, so the element name is the property name
        ''' carContrUniEmensList exactly, case included. The DataMember has no IsRequired either, so
        ''' a response missing the element deserializes with the array left Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property carContrUniEmensList() As CarContrUniEmens()
            Get
                Return Me.carContrUniEmensListField
            End Get
            Set
                ' Compares by reference. Assigning the same array instance does nothing, while a
                ' new array with identical contents still raises the event. Changing an element
                ' inside the current array raises nothing, because the reference stays the same.
                If (Object.ReferenceEquals(Me.carContrUniEmensListField, value) <> true) Then
                    Me.carContrUniEmensListField = value
                    Me.RaisePropertyChanged("carContrUniEmensList")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised synchronously on the thread that runs the setter, so every handler finishes
        ''' before the assignment returns. A handler that throws makes the setter throw after the
        ''' field has already been updated.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a subclass can announce changes through the same event. RaiseEvent does
        ''' nothing when no handler is attached, so the setters need no null check.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One record of the list above. No DataMember sets an Order, so the DataContractSerializer
    ''' writes and expects elements in ordinal alphabetical order of member name. For example, CSC
    ''' precedes CodiceFiscaleAzienda because uppercase S (0x53) sorts before lowercase o (0x6F).
    ''' The fields are declared in that same order.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="CarContrUniEmens", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class CarContrUniEmens
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Kept as text, while AnnoMeseGiorno below is an Integer, so the serializer applies no
        ''' numeric check and accepts any string the service sends.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnoMeseField As String
        
        ''' <summary>
        ''' Value-type field: when the input lacks it, it stays 0, which cannot be told apart from
        ''' an explicit zero sent by the service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnoMeseGiornoField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CSCField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodiceFiscaleAziendaField As String
        
        ''' <summary>
        ''' Text rather than Date, unlike DataRichiesta and Decorrenza. An empty or non-date value
        ''' deserializes without error here, whereas the Date members need text that parses as a
        ''' date-time.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataCessazioneField As String
        
        ''' <summary>
        ''' Date fields that nothing sets stay at DateTime.MinValue, so an unset date reads as year
        ''' 1 rather than Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataRichiestaField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DecorrenzaField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ISTATField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MatricolaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RaccULField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SedeCompetenteField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SedeZonaleField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StringaCAField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoAccentramentoField As String
        
        ''' <summary>
        ''' A Short, so reading a number outside -32768 to 32767 fails during deserialization. When
        ''' unset it stays 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TipoCessazioneField As Short
        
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
        Public Property AnnoMese() As String
            Get
                Return Me.AnnoMeseField
            End Get
            Set
                ' String comparison is by reference, not by content. Setting AnnoMese to a
                ' distinct string instance with the same text still raises PropertyChanged, and
                ' setting Nothing over Nothing raises nothing.
                If (Object.ReferenceEquals(Me.AnnoMeseField, value) <> true) Then
                    Me.AnnoMeseField = value
                    Me.RaisePropertyChanged("AnnoMese")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AnnoMeseGiorno() As Integer
            Get
                Return Me.AnnoMeseGiornoField
            End Get
            Set
                ' Integer Equals compares values, so assigning the current number again raises
                ' nothing; for example, assigning 0 to a new object raises nothing.
                If (Me.AnnoMeseGiornoField.Equals(value) <> true) Then
                    Me.AnnoMeseGiornoField = value
                    Me.RaisePropertyChanged("AnnoMeseGiorno")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CSC() As String
            Get
                Return Me.CSCField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CSCField, value) <> true) Then
                    Me.CSCField = value
                    Me.RaisePropertyChanged("CSC")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodiceFiscaleAzienda() As String
            Get
                Return Me.CodiceFiscaleAziendaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodiceFiscaleAziendaField, value) <> true) Then
                    Me.CodiceFiscaleAziendaField = value
                    Me.RaisePropertyChanged("CodiceFiscaleAzienda")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataCessazione() As String
            Get
                Return Me.DataCessazioneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataCessazioneField, value) <> true) Then
                    Me.DataCessazioneField = value
                    Me.RaisePropertyChanged("DataCessazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataRichiesta() As Date
            Get
                Return Me.DataRichiestaField
            End Get
            Set
                ' DateTime.Equals compares only Ticks. A value for the same instant with a
                ' different Kind, such as Utc versus Local, counts as unchanged, so the stored
                ' Kind is kept and no event fires.
                If (Me.DataRichiestaField.Equals(value) <> true) Then
                    Me.DataRichiestaField = value
                    Me.RaisePropertyChanged("DataRichiesta")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Decorrenza() As Date
            Get
                Return Me.DecorrenzaField
            End Get
            Set
                If (Me.DecorrenzaField.Equals(value) <> true) Then
                    Me.DecorrenzaField = value
                    Me.RaisePropertyChanged("Decorrenza")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ISTAT() As String
            Get
                Return Me.ISTATField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ISTATField, value) <> true) Then
                    Me.ISTATField = value
                    Me.RaisePropertyChanged("ISTAT")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricola() As String
            Get
                Return Me.MatricolaField
            End Get
            Set
                ' Compared by reference like the other strings. Two Matricola values from separate
                ' messages are distinct instances even when their text matches.
                If (Object.ReferenceEquals(Me.MatricolaField, value) <> true) Then
                    Me.MatricolaField = value
                    Me.RaisePropertyChanged("Matricola")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property RaccUL() As String
            Get
                Return Me.RaccULField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RaccULField, value) <> true) Then
                    Me.RaccULField = value
                    Me.RaisePropertyChanged("RaccUL")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SedeCompetente() As String
            Get
                Return Me.SedeCompetenteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SedeCompetenteField, value) <> true) Then
                    Me.SedeCompetenteField = value
                    Me.RaisePropertyChanged("SedeCompetente")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SedeZonale() As String
            Get
                Return Me.SedeZonaleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SedeZonaleField, value) <> true) Then
                    Me.SedeZonaleField = value
                    Me.RaisePropertyChanged("SedeZonale")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StringaCA() As String
            Get
                Return Me.StringaCAField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StringaCAField, value) <> true) Then
                    Me.StringaCAField = value
                    Me.RaisePropertyChanged("StringaCA")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipoAccentramento() As String
            Get
                Return Me.TipoAccentramentoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TipoAccentramentoField, value) <> true) Then
                    Me.TipoAccentramentoField = value
                    Me.RaisePropertyChanged("TipoAccentramento")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TipoCessazione() As Short
            Get
                Return Me.TipoCessazioneField
            End Get
            Set
                If (Me.TipoCessazioneField.Equals(value) <> true) Then
                    Me.TipoCessazioneField = value
                    Me.RaisePropertyChanged("TipoCessazione")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter passes a literal copy of its own property name. Renaming a property without
        ''' updating its string leaves listeners waiting on a name that no longer exists.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same wrapper shape as GetCaratteristicheContributiveResponse, but carrying UnitaOperativa
    ''' records under an element named UnitaOperativa.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="GetUnitaOperativeResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class GetUnitaOperativeResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' A missing element leaves this array Nothing, while an element present with no children
        ''' gives a zero-length array, so the two cases read differently.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UnitaOperativaField() As UnitaOperativa
        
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
        Public Property UnitaOperativa() As UnitaOperativa()
            Get
                Return Me.UnitaOperativaField
            End Get
            Set
                ' Assigning a new array replaces the whole list and raises one event. Edits to
                ' items inside the array are reported only by each item's own PropertyChanged,
                ' which this wrapper does not forward.
                If (Object.ReferenceEquals(Me.UnitaOperativaField, value) <> true) Then
                    Me.UnitaOperativaField = value
                    Me.RaisePropertyChanged("UnitaOperativa")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' All six data members are strings, so nothing is parsed or range-checked on read.
    ''' Progressivo, for example, keeps any leading zeros and compares as text, so "10" sorts before
    ''' "9".
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="UnitaOperativa", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class UnitaOperativa
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DenominazioneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IndirizzoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocalitaField As String
        
        ''' <summary>
        ''' Same element name as CarContrUniEmens.Matricola, but in a separate contract. Code that
        ''' matches the two lists must compare the strings itself, and ordinal comparison is
        ''' case-sensitive.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MatricolaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProgressivoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProvinciaField As String
        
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
        Public Property Denominazione() As String
            Get
                Return Me.DenominazioneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DenominazioneField, value) <> true) Then
                    Me.DenominazioneField = value
                    Me.RaisePropertyChanged("Denominazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Indirizzo() As String
            Get
                Return Me.IndirizzoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IndirizzoField, value) <> true) Then
                    Me.IndirizzoField = value
                    Me.RaisePropertyChanged("Indirizzo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Localita() As String
            Get
                Return Me.LocalitaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocalitaField, value) <> true) Then
                    Me.LocalitaField = value
                    Me.RaisePropertyChanged("Localita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricola() As String
            Get
                Return Me.MatricolaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MatricolaField, value) <> true) Then
                    Me.MatricolaField = value
                    Me.RaisePropertyChanged("Matricola")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Progressivo() As String
            Get
                Return Me.ProgressivoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProgressivoField, value) <> true) Then
                    Me.ProgressivoField = value
                    Me.RaisePropertyChanged("Progressivo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Provincia() As String
            Get
                Return Me.ProvinciaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProvinciaField, value) <> true) Then
                    Me.ProvinciaField = value
                    Me.RaisePropertyChanged("Provincia")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Belongs to a different XML namespace from the types above. The namespace is built by joining
    ''' two string literals across a line continuation, and the joined text must stay unchanged.
    ''' Unlike the earlier contracts, its fields carry no OptionalField and every DataMember is
    ''' IsRequired, so a message missing any of the six elements makes deserialization throw a
    ''' SerializationException instead of leaving a default.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Azienda", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAPortServ"& _
        "ice"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class Azienda
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The backing fields end in FieldField because the property names, which are also the
        ''' element names, already end in Field. The property, not this field, defines what appears
        ''' on the wire.
        ''' </summary>
        Private annoMeseDenunciaFieldField As String
        
        Private cFAziendaFieldField As String
        
        ''' <summary>
        ''' IsRequired means the element must be present, not that it must hold items. An empty or
        ''' nil element still satisfies it and yields a zero-length array or Nothing.
        ''' </summary>
        Private enteAppartenenzaFieldField() As EnteAppartenenza
        
        Private esitoVerificaTrasmissibilitaFieldField As EsitoVerificaTrasmissibilita
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        Private pRGAZIENDAFieldField As String
        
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
        ''' With IsRequired and no Order, the serializer expects these elements in ordinal order:
        ''' annoMeseDenunciaField, cFAziendaField, enteAppartenenzaField,
        ''' esitoVerificaTrasmissibilitaField, motivoNonTrasmissibilitaField, pRGAZIENDAField. For
        ''' example, enteAppartenenzaField precedes esitoVerificaTrasmissibilitaField because n
        ''' sorts before s. Renaming a property changes both its element name and possibly its
        ''' position.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property annoMeseDenunciaField() As String
            Get
                Return Me.annoMeseDenunciaFieldField
            End Get
            Set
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property enteAppartenenzaField() As EnteAppartenenza()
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
        Public Property esitoVerificaTrasmissibilitaField() As EsitoVerificaTrasmissibilita
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldField
            End Get
            Set
                ' Compared with Equals rather than by reference, so assigning a value equal to the
                ' current one raises nothing.
                If (Me.esitoVerificaTrasmissibilitaFieldField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaField")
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Middle level of the Azienda tree. Each entry keeps its own cFAziendaField, pRGAZIENDAField
    ''' and motivoNonTrasmissibilitaField alongside a periodoField array, and nothing here ties
    ''' these copies to the parent Azienda's values. It has no esitoVerificaTrasmissibilitaField,
    ''' although Azienda and Periodo both have one.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="EnteAppartenenza", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAPortServ"& _
        "ice"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class EnteAppartenenza
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private cFAziendaFieldField As String
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        Private pRGAZIENDAFieldField As String
        
        ''' <summary>
        ''' Ordinal order puts periodoField after pRGAZIENDAField because, at the second character,
        ''' lowercase e (0x65) follows uppercase R (0x52). The declaration order matches.
        ''' </summary>
        Private periodoFieldField() As Periodo
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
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
        
        ''' <summary>
        ''' Setting a new array raises only this object's event. The parent Azienda is not notified,
        ''' since no type in this tree subscribes to its children.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property periodoField() As Periodo()
            Get
                Return Me.periodoFieldField
            End Get
            Set
                If (Object.ReferenceEquals(Me.periodoFieldField, value) <> true) Then
                    Me.periodoFieldField = value
                    Me.RaisePropertyChanged("periodoField")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Leaf of the Azienda tree, holding two dates, an outcome value and a reason text.
    ''' giornoFineField is serialized before giornoInizioField because F sorts before I. The two
    ''' dates are set independently of each other.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Periodo", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAPortServ"& _
        "ice"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Class Periodo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private esitoVerificaTrasmissibilitaFieldField As EsitoVerificaTrasmissibilita
        
        ''' <summary>
        ''' A required Date, so the element must be present and parse as a date-time, or
        ''' deserialization fails. A trailing Z in the text yields a Utc value, an offset yields
        ''' Local, and neither yields Unspecified.
        ''' </summary>
        Private giornoFineFieldField As Date
        
        Private giornoInizioFieldField As Date
        
        Private motivoNonTrasmissibilitaFieldField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property esitoVerificaTrasmissibilitaField() As EsitoVerificaTrasmissibilita
            Get
                Return Me.esitoVerificaTrasmissibilitaFieldField
            End Get
            Set
                ' Stored separately from the Azienda's value of the same name, so an outcome for
                ' one period and the outcome for the whole Azienda can differ.
                If (Me.esitoVerificaTrasmissibilitaFieldField.Equals(value) <> true) Then
                    Me.esitoVerificaTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("esitoVerificaTrasmissibilitaField")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property giornoFineField() As Date
            Get
                Return Me.giornoFineFieldField
            End Get
            Set
                ' Assigning the same instant again, even as a freshly parsed value, does nothing,
                ' while a difference of a single tick counts as a change.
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
                ' Three levels each keep their own motivoNonTrasmissibilitaField, so reading only
                ' the Azienda's copy misses the reasons set on each entry and each period.
                If (Object.ReferenceEquals(Me.motivoNonTrasmissibilitaFieldField, value) <> true) Then
                    Me.motivoNonTrasmissibilitaFieldField = value
                    Me.RaisePropertyChanged("motivoNonTrasmissibilitaField")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each class declares its own event and raiser rather than sharing a base, so a handler
        ''' must subscribe to every object separately. To watch each Periodo in an Azienda, walk
        ''' enteAppartenenzaField and then each entry's periodoField array.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
