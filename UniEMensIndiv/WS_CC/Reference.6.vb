Imports System.Runtime.Serialization

Namespace WS_CC
    
    ''' <summary>
    ''' Request of GetCaratteristicheContributivePosPA: one AziendaInput per declaring employer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CCPubblicoRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle")>  _
    Public Class CCPubblicoRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' SerializableAttribute opens the class to runtime serialization of its fields, and
        ''' NonSerialized keeps this field out of that. DataContractSerializer goes only by the
        ''' DataMember members and the ExtensionData property, so it alone fills or writes this
        ''' data.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' When reading, the serializer stores here every element it has no DataMember for, and it
        ''' writes them out again when serializing. An object built from a received one therefore
        ''' passes unknown members back unchanged. For a newly constructed object this stays Nothing
        ''' and nothing extra is sent.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named DataList after the property. Each item is written as an
        ''' AziendaInput element in the Entities.Oracle namespace, the name and namespace set on
        ''' that class. A Nothing list is sent as a nil element, and an empty array as an empty one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataList As AziendaInput()
        
    End Class
    
    ''' <summary>
    ''' A declaring public employer, its period as yyyyMM and the member bodies it declares for.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AziendaInput", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle")>  _
    Public Class AziendaInput
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Kept out of runtime serialization for the same reason as in CCPubblicoRequest.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' AnnoMeseDenuncia is text, so a yyyyMM value is neither checked nor reformatted on the
        ''' way. The members have no Order and are written in ordinal name order: AnnoMeseDenuncia,
        ''' CodFiscEnteDich, CodInpdapEnteDich, Enti.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AnnoMeseDenuncia As String
        
        ''' <summary>
        ''' CodFiscEnteDich is written before CodInpdapEnteDich because 'F' (0x46) sorts before 'I'
        ''' (0x49).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodFiscEnteDich As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodInpdapEnteDich As String
        
        ''' <summary>
        ''' Items go out as EnteIput elements. The DataContract Name fixes that wire name, so
        ''' renaming the class keeps it, while renaming this property changes the element name Enti.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Enti As EnteIput()
        
    End Class
    
    ''' <summary>
    ''' A member body of an AziendaInput.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EnteIput", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle")>  _
    Public Class EnteIput
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Same role as in the other contracts: unknown elements of an item are kept here and
        ''' written back.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' These names repeat those of AziendaInput but belong to the EnteIput contract. Each item
        ''' therefore carries its own pair of codes, next to the pair of the employer that holds it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodFiscEnteDich As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodInpdapEnteDich As String
        
    End Class
    
    ''' <summary>
    ''' Answer of GetCaratteristicheContributivePosPA. Esito "0" all found, "2" found with error rows, "1" failure; Errori holds the rows the error screen lists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CCPubblicoResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle")>  _
    Public Class CCPubblicoResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The items are o_azienda, whose element names are camel case (annoMeseDenuncia and so
        ''' on), unlike the Pascal case of AziendaInput. Element names are case-sensitive, so a
        ''' reply item cannot be read as an AziendaInput or sent back as one.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataList As o_azienda()
        
        ''' <summary>
        ''' A reply without this element leaves Errori as Nothing, not as an empty array, so code
        ''' that loops over it must allow for Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Errori As CCRigaErrore()
        
        ''' <summary>
        ''' Esito is a string. A reply without it gives Nothing, which equals none of "0", "1" or
        ''' "2". Ordinal order writes it last, after Errori, because 'r' (0x72) sorts before 's'
        ''' (0x73).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Esito As String
        
    End Class
    
    ''' <summary>
    ''' Contribution data of one declaring public employer and of its member bodies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="o_azienda", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities.Oracle")>  _
    Public Class o_azienda
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unknown elements of an employer item stay here, so its new members are not lost when
        ''' read.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The names start in lower case and are sorted ordinally: annoMeseDenuncia, carContPub,
        ''' codFiscEnteDich, codInpdapEnteDich, enti. For example, carContPub precedes
        ''' codFiscEnteDich because 'a' sorts before 'o'.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property annoMeseDenuncia As String
        
        ''' <summary>
        ''' carContPub is a single o_car_cont_pub, not an array, so each employer item has one set
        ''' of contribution data. A missing element leaves it Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property carContPub As o_car_cont_pub
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codFiscEnteDich As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property codInpdapEnteDich As String
        
        ''' <summary>
        ''' enti holds o_ente items. A missing element gives Nothing, and an empty one gives a
        ''' zero-length array.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property enti As o_ente()
        
    End Class
    
    ''' <summary>
    ''' Answer of GetCaratteristicheContributive2: one item per requested position and period.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetCaratteristicheContributiveResponse2", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class GetCaratteristicheContributiveResponse2
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A missing element leaves DataList as Nothing. Each item carries its own Esito, so one
        ''' reply can mix found and not found positions.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataList As CaratteristicheContributiveResult2()
        
    End Class
    
    ''' <summary>
    ''' Contribution data of one position (Matricola) for the period starting PeriodoCompetenzaInizio (yyyyMMdd). Esito 0 means found; otherwise Messaggio says why. Dates travel as yyyy-MM-dd text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CaratteristicheContributiveResult2", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class CaratteristicheContributiveResult2
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unknown elements of a result item are kept here, so members this class lacks do not
        ''' break reading.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Ordinal order puts CSC first: 'S' (0x53) sorts before the 'o' (0x6F) of
        ''' CodiceFiscaleAzienda. So an all-capitals name precedes a mixed-case name with the same
        ''' first letter, and the property order here already follows the wire order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CSC As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodiceFiscaleAzienda As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodiceStato As String
        
        ''' <summary>
        ''' The three Data members are String, so the serializer accepts any text and the code that
        ''' reads them must parse the yyyy-MM-dd value. A missing element gives Nothing, not an
        ''' exception.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataInizioAttivita As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataPrelievoCarContrPC As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataVariazioneStato As String
        
        ''' <summary>
        ''' A missing element reads as Nothing. PresenzaSospensioni is a separate Boolean, and
        ''' nothing in this class ties it to whether this array has items.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DettaglioSospensioni As PeriodoSospensione()
        
        ''' <summary>
        ''' Esito is a plain Integer, not nullable. A reply without the element leaves it at 0,
        ''' which reads the same as found.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Esito As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Matricola As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Messaggio As String
        
        ''' <summary>
        ''' A yyyyMMdd value has 8 digits, well below Integer.MaxValue (2147483647), so it fits. As
        ''' with Esito, a missing element gives 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PeriodoCompetenzaInizio As Integer
        
        ''' <summary>
        ''' A missing element reads as False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PresenzaSospensioni As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SedeCompetente As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StringaCA As String
        
        ''' <summary>
        ''' UnitaOperative and UnitaProduttive are single strings, not lists. Any structure inside
        ''' them is left to the code that reads them.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UnitaOperative As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UnitaProduttive As String
        
    End Class
    
    ''' <summary>
    ''' One suspension period of a position, with the state codes before and after it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PeriodoSospensione", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class PeriodoSospensione
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unknown elements of a suspension period are kept here.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' In ordinal order CodiceStatoFinale precedes CodiceStatoIniziale ('F' before 'I'), and
        ''' DataFineInterruzione precedes DataInizioInterruzione. On the wire, the end therefore
        ''' comes before the start.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodiceStatoFinale As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CodiceStatoIniziale As String
        
        ''' <summary>
        ''' Date members are parsed by the serializer as xs:dateTime. Text it cannot parse makes
        ''' reading the reply fail with an exception, and a missing element leaves Date.MinValue.
        ''' This differs from the string dates of CaratteristicheContributiveResult2.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataFineInterruzione As Date
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DataInizioInterruzione As Date
        
    End Class
    
    ''' <summary>
    ''' The hashes of the control files of a collection, sent to check that they are intact.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IntegritaControlliRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class IntegritaControlliRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unknown elements are kept here, so a request object rebuilt from received data sends
        ''' them back.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The members are written in ordinal order: CFPersonaMittente, Collezione, HashList,
        ''' Versione. CFPersonaMittente comes first because 'F' (0x46) sorts before 'o' (0x6F).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CFPersonaMittente As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Collezione As String
        
        ''' <summary>
        ''' The items are sent in array order, and the serializer does not sort, deduplicate or
        ''' check them. A Nothing list goes out as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HashList As HashInfo()
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Versione As String
        
    End Class
    
    ''' <summary>
    ''' ErrorCode 0 means the collection is intact; CheckpointFlags says which checkpoints the program verifies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="IntegritaControlliResponse", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class IntegritaControlliResponse
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' CheckpointFlags is plain text, and this class does not parse it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CheckpointFlags As String
        
        ''' <summary>
        ''' ErrorCode is a plain Integer. A reply without the element leaves it at 0, the same value
        ''' that means intact.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ErrorCode As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ErrorDescription As String
        
    End Class
    
    ''' <summary>
    ''' Hash of one control file, by file name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="HashInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class HashInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unknown elements of a hash item are kept here.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' FileHash is written before FileName because 'H' (0x48) sorts before 'N' (0x4E).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileHash As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FileName As String
        
    End Class
    
    ''' <summary>
    ''' Request of GetComponents; no caller reads or fills its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ComponentRequest", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Class ComponentRequest
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' With no DataMember members, everything in a received ComponentRequest goes to
        ''' ExtensionData. A new instance carries nothing and is sent as an empty element.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
    End Class
    
    ''' <summary>
    ''' One item of NewsAvvisiResponse; no caller reads its members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DatiNewsAvviso", [Namespace]:="http://schemas.datacontract.org/2004/07/WSFaqNewsAvvisi")>  _
    Public Class DatiNewsAvviso
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' This contract lives in the WSFaqNewsAvvisi namespace, not in an Entities one. Since it
        ''' declares no member, every element of an item ends up in ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
    End Class
    
End Namespace
