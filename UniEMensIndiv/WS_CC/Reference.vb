' Data contract classes for a WCF service exchange, serialized by the DataContractSerializer under
' the contract names and namespace URIs fixed in each class attribute. Every class pairs private
' backing fields with public DataMember properties; the serializer reads and writes through those
' properties, so the property names are the wire element names. Each setter compares the new value
' with the stored one and calls RaisePropertyChanged only on a difference: by reference for
' strings, arrays and class members, and by Equals for the rest. Entity data nests as o_ente, then
' o_car_cont_pub, then o_cod_ente, then an array of o_controllo, then an array of o_attr.
' GetCaratteristicheContributiveRequest wraps an array of CaratteristicheContributiveData;
' CCRigaErrore stands alone.
Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace WS_CC
    
    ''' <summary>
    ''' Flat record of string fields plus the integer IdRiga. Because DataMemberAttribute sets no
    ''' Name, renaming any property here changes the XML element the service expects. The contract
    ''' Name and Namespace in the attribute, not the class name, decide how the type is matched on
    ''' the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CCRigaErrore", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class CCRigaErrore
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements that arrived in a message but match no member of this contract, so they
        ''' go back out on the next serialization; NonSerialized keeps it out of the runtime
        ''' serialization that SerializableAttribute enables, where it is not needed.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets runtime deserialization accept a stream that lacks this field; it
        ''' then keeps its default, Nothing for strings and 0 for Integer.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CFAzienda_APPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CFAzienda_DICHField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataFineField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataInizioField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdRigaField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MeseField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MotivoErroreField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PRGAZIENDA_APPField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PRGAZIENDA_DICHField As String
        
        ''' <summary>
        ''' The serializer sets this during deserialization and reads it back when serializing,
        ''' which keeps unknown data through a read-then-write cycle. It raises no PropertyChanged,
        ''' unlike the data properties.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The check is on identity, not text: assigning the same string instance again raises
        ''' nothing, while a different instance with equal text, such as one built at run time,
        ''' stores the value and raises "Anno". Going from Nothing to "" raises, because they are
        ''' different references.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Anno() As String
            Get
                Return Me.AnnoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AnnoField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.CFAzienda_APPField, value) <> True) Then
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
                If (Object.ReferenceEquals(Me.CFAzienda_DICHField, value) <> True) Then
                    Me.CFAzienda_DICHField = value
                    Me.RaisePropertyChanged("CFAzienda_DICH")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataFine() As String
            Get
                Return Me.DataFineField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataFineField, value) <> True) Then
                    Me.DataFineField = value
                    Me.RaisePropertyChanged("DataFine")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataInizio() As String
            Get
                Return Me.DataInizioField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DataInizioField, value) <> True) Then
                    Me.DataInizioField = value
                    Me.RaisePropertyChanged("DataInizio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Integer uses Equals: setting 0 when the field is already 0, its default, raises nothing;
        ''' setting 5 stores it and raises "IdRiga". A freshly made instance therefore fires nothing
        ''' for IdRiga = 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IdRiga() As Integer
            Get
                Return Me.IdRigaField
            End Get
            Set
                If (Me.IdRigaField.Equals(value) <> True) Then
                    Me.IdRigaField = value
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
                If (Object.ReferenceEquals(Me.MeseField, value) <> True) Then
                    Me.MeseField = value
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
                If (Object.ReferenceEquals(Me.MotivoErroreField, value) <> True) Then
                    Me.MotivoErroreField = value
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
                If (Object.ReferenceEquals(Me.PRGAZIENDA_APPField, value) <> True) Then
                    Me.PRGAZIENDA_APPField = value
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
                If (Object.ReferenceEquals(Me.PRGAZIENDA_DICHField, value) <> True) Then
                    Me.PRGAZIENDA_DICHField = value
                    Me.RaisePropertyChanged("PRGAZIENDA_DICH")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Subscribers get the property name as a plain string, so each RaisePropertyChanged
        ''' argument must match the property name exactly, or name-based bindings miss the change.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when there are no handlers, so setters run by the serializer on
        ''' a new object notify no one. Protected, so only this class or a subclass can raise the
        ''' event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Links a single o_cod_ente to a date. It is the type of o_ente.carContPub, so it sits in the
    ''' middle of the entity tree.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_car_cont_pub", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class o_car_cont_pub
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Reference to a nested object; Nothing until it is set, either by a caller or from a
        ''' message that carries the element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codiceEnteField As o_cod_ente
        
        ''' <summary>
        ''' Date is a value type, so before it is set this holds Date's default value and not
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataSistemaField As Date
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Only swapping in a different o_cod_ente instance raises "codiceEnte"; changes made to
        ''' the properties of the object already stored raise events on that object, not here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codiceEnte() As o_cod_ente
            Get
                Return Me.codiceEnteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codiceEnteField, value) <> True) Then
                    Me.codiceEnteField = value
                    Me.RaisePropertyChanged("codiceEnte")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Date.Equals compares the stored value: setting the same date and time again raises
        ''' nothing, while setting any different value raises "dataSistema".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property dataSistema() As Date
            Get
                Return Me.dataSistemaField
            End Get
            Set
                If (Me.dataSistemaField.Equals(value) <> True) Then
                    Me.dataSistemaField = value
                    Me.RaisePropertyChanged("dataSistema")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as in the other classes; each class declares its own event, so a handler on
        ''' o_ente hears nothing raised by its nested o_car_cont_pub.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Top of the entity tree: two string codes, an integer result, a text reason and a nested
    ''' o_car_cont_pub. Its contract shares the Oracle entity namespace with CCRigaErrore and the
    ''' nested types.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_ente", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class o_ente
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Holds the nested o_car_cont_pub, which in turn holds the o_cod_ente; any level can be
        ''' Nothing, so readers of the chain must check each step.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private carContPubField As o_car_cont_pub
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codFiscEnteDichField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codInpdapEnteDichField As String
        
        ''' <summary>
        ''' Integer with default 0, so a message that omits the element cannot be told apart from
        ''' one that sends 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private esitoField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private motivoField As String
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Identity check: assigning the instance already stored raises nothing, and assigning
        ''' Nothing over a stored object raises "carContPub".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property carContPub() As o_car_cont_pub
            Get
                Return Me.carContPubField
            End Get
            Set
                If (Object.ReferenceEquals(Me.carContPubField, value) <> True) Then
                    Me.carContPubField = value
                    Me.RaisePropertyChanged("carContPub")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codFiscEnteDich() As String
            Get
                Return Me.codFiscEnteDichField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codFiscEnteDichField, value) <> True) Then
                    Me.codFiscEnteDichField = value
                    Me.RaisePropertyChanged("codFiscEnteDich")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codInpdapEnteDich() As String
            Get
                Return Me.codInpdapEnteDichField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codInpdapEnteDichField, value) <> True) Then
                    Me.codInpdapEnteDichField = value
                    Me.RaisePropertyChanged("codInpdapEnteDich")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Equals on Integer: a change from 0 to 1 raises "esito", while setting 1 again raises
        ''' nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property esito() As Integer
            Get
                Return Me.esitoField
            End Get
            Set
                If (Me.esitoField.Equals(value) <> True) Then
                    Me.esitoField = value
                    Me.RaisePropertyChanged("esito")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property motivo() As String
            Get
                Return Me.motivoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.motivoField, value) <> True) Then
                    Me.motivoField = value
                    Me.RaisePropertyChanged("motivo")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Descriptive fields plus the array of o_controllo entries that make up the lower part of the
    ''' entity tree.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_cod_ente", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class o_cod_ente
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ancngCodClassField As String
        
        ''' <summary>
        ''' Array field; Nothing until set, which differs from an empty array and must be checked
        ''' before indexing or looping.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private controlliField() As o_controllo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descClassificazioneField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descNaturaGiuridicaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private idNaturaGiuridicaField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tipoEnteField As String
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ancngCodClass() As String
            Get
                Return Me.ancngCodClassField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ancngCodClassField, value) <> True) Then
                    Me.ancngCodClassField = value
                    Me.RaisePropertyChanged("ancngCodClass")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns the stored array itself, so replacing an element through it changes
        ''' this object's data without raising any event; only assigning a different array raises
        ''' "controlli".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property controlli() As o_controllo()
            Get
                Return Me.controlliField
            End Get
            Set
                If (Object.ReferenceEquals(Me.controlliField, value) <> True) Then
                    Me.controlliField = value
                    Me.RaisePropertyChanged("controlli")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property descClassificazione() As String
            Get
                Return Me.descClassificazioneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.descClassificazioneField, value) <> True) Then
                    Me.descClassificazioneField = value
                    Me.RaisePropertyChanged("descClassificazione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property descNaturaGiuridica() As String
            Get
                Return Me.descNaturaGiuridicaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.descNaturaGiuridicaField, value) <> True) Then
                    Me.descNaturaGiuridicaField = value
                    Me.RaisePropertyChanged("descNaturaGiuridica")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Default 0 until set; Equals means only a changed number raises "idNaturaGiuridica".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property idNaturaGiuridica() As Integer
            Get
                Return Me.idNaturaGiuridicaField
            End Get
            Set
                If (Me.idNaturaGiuridicaField.Equals(value) <> True) Then
                    Me.idNaturaGiuridicaField = value
                    Me.RaisePropertyChanged("idNaturaGiuridica")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tipoEnte() As String
            Get
                Return Me.tipoEnteField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tipoEnteField, value) <> True) Then
                    Me.tipoEnteField = value
                    Me.RaisePropertyChanged("tipoEnte")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Middle level under o_cod_ente: two strings and an array of o_attr.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_controllo", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class o_controllo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing until set, like controlliField one level up; the same rule holds that element
        ''' changes made through the returned array raise nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private attrsField() As o_attr
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private descTipoControlloField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private tipoControlloField As String
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Swapping in a new array raises "attrs"; resizing or refilling the current array in place
        ''' does not.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property attrs() As o_attr()
            Get
                Return Me.attrsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.attrsField, value) <> True) Then
                    Me.attrsField = value
                    Me.RaisePropertyChanged("attrs")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property descTipoControllo() As String
            Get
                Return Me.descTipoControlloField
            End Get
            Set
                If (Object.ReferenceEquals(Me.descTipoControlloField, value) <> True) Then
                    Me.descTipoControlloField = value
                    Me.RaisePropertyChanged("descTipoControllo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property tipoControllo() As String
            Get
                Return Me.tipoControlloField
            End Get
            Set
                If (Object.ReferenceEquals(Me.tipoControlloField, value) <> True) Then
                    Me.tipoControlloField = value
                    Me.RaisePropertyChanged("tipoControllo")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Leaf of the entity tree, with two strings and two dates that may be missing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_attr", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle"),  _
     System.SerializableAttribute()>  _
    Public Class o_attr
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private attributoField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codiceField As String
        
        ''' <summary>
        ''' Nullable(Of Date), so unlike dataSistema in o_car_cont_pub this can be Nothing, with no
        ''' value at all.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataFineField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private dataInizioField As System.Nullable(Of Date)
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property attributo() As String
            Get
                Return Me.attributoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.attributoField, value) <> True) Then
                    Me.attributoField = value
                    Me.RaisePropertyChanged("attributo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codice() As String
            Get
                Return Me.codiceField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codiceField, value) <> True) Then
                    Me.codiceField = value
                    Me.RaisePropertyChanged("codice")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Equals treats two Nothing values as equal and compares the dates when both have
        ''' a value: Nothing to Nothing raises nothing, Nothing to a date raises "dataFine", and a
        ''' date to Nothing raises it too.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property dataFine() As System.Nullable(Of Date)
            Get
                Return Me.dataFineField
            End Get
            Set
                If (Me.dataFineField.Equals(value) <> True) Then
                    Me.dataFineField = value
                    Me.RaisePropertyChanged("dataFine")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same comparison rules as dataFine; the two dates are stored separately, and nothing here
        ''' checks how one relates to the other.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property dataInizio() As System.Nullable(Of Date)
            Get
                Return Me.dataInizioField
            End Get
            Set
                If (Me.dataInizioField.Equals(value) <> True) Then
                    Me.dataInizioField = value
                    Me.RaisePropertyChanged("dataInizio")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper in the Entities namespace URI rather than the Oracle one, so its contract is
    ''' matched under a different namespace from the entity types above.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetCaratteristicheContributiveRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute()>  _
    Public Class GetCaratteristicheContributiveRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Array of request items; Nothing until set, which is not the same as an empty array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private caratteristicheContributiveDataListField() As CaratteristicheContributiveData
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The stored array is returned itself; the event fires only when a different array
        ''' instance is assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property caratteristicheContributiveDataList() As CaratteristicheContributiveData()
            Get
                Return Me.caratteristicheContributiveDataListField
            End Get
            Set
                If (Object.ReferenceEquals(Me.caratteristicheContributiveDataListField, value) <> True) Then
                    Me.caratteristicheContributiveDataListField = value
                    Me.RaisePropertyChanged("caratteristicheContributiveDataList")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One request item: an integer, a string and a Source value. It is also in the Entities
    ''' namespace, so it matches only under that URI.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CaratteristicheContributiveData", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.SerializableAttribute()>  _
    Public Class CaratteristicheContributiveData
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Integer whose layout nothing here checks; any Integer is accepted, and it defaults to 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AnnoMeseGiornoField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MatricolaField As String
        
        ''' <summary>
        ''' Field of type Source; the setter compares it with Equals, so the event follows whatever
        ''' equality Source defines.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SourceField As Source
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AnnoMeseGiorno() As Integer
            Get
                Return Me.AnnoMeseGiornoField
            End Get
            Set
                If (Me.AnnoMeseGiornoField.Equals(value) <> True) Then
                    Me.AnnoMeseGiornoField = value
                    Me.RaisePropertyChanged("AnnoMeseGiorno")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricola() As String
            Get
                Return Me.MatricolaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MatricolaField, value) <> True) Then
                    Me.MatricolaField = value
                    Me.RaisePropertyChanged("Matricola")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Property and type share the name Source; inside this class the As clause names the type,
        ''' while Me.Source names this property.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Source() As Source
            Get
                Return Me.SourceField
            End Get
            Set
                If (Me.SourceField.Equals(value) <> True) Then
                    Me.SourceField = value
                    Me.RaisePropertyChanged("Source")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as the other classes: handlers receive this instance as sender and the
        ''' changed property's name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
