' Client-side types for calling a SOAP service through WCF. They are a serializable record of
' contribution characteristics, a response holding an array of those records, message-contract
' wrappers for each operation's request and reply, and a ClientBase proxy. A caller uses one of
' the proxy's plain overloads. That overload packs the arguments into the matching request
' wrapper, sends it through the interface-bound method to the channel, and unwraps the single body
' member of the reply. The attributes fix the XML on the wire: element order, namespaces,
' nillability and the paired Specified flags decide which elements are written and read, so
' renaming a member or changing an Order or namespace changes the message the service sees.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization


''' <summary>
''' Record of one set of contribution characteristics, serialized by XmlSerializer as a type in the
''' entities data-contract namespace. Its properties are written in the sequence of their Order
''' values 0 to 12, so a new property must take an Order that keeps that sequence.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Public Class CarContrUniEmens
    Inherits Object
    
    Private annoMeseField As String
    
    Private annoMeseGiornoField As Integer
    
    ''' <summary>
    ''' Pairs with annoMeseGiornoField: an Integer cannot be Nothing, so this flag alone records
    ''' whether the AnnoMeseGiorno element is present on the wire.
    ''' </summary>
    Private annoMeseGiornoFieldSpecified As Boolean
    
    Private cSCField As String
    
    Private dataCessazioneField As String
    
    Private decorrenzaField As Date
    
    ''' <summary>
    ''' Same role for decorrenzaField: whether the Decorrenza element is written or was found when
    ''' reading.
    ''' </summary>
    Private decorrenzaFieldSpecified As Boolean
    
    Private iSTATField As String
    
    Private matricolaField As String
    
    Private raccULField As String
    
    Private sedeCompetenteField As String
    
    Private sedeZonaleField As String
    
    Private stringaCAField As String
    
    Private tipoAccentramentoField As String
    
    Private tipoCessazioneField As Short
    
    ''' <summary>
    ''' Same role for tipoCessazioneField.
    ''' </summary>
    Private tipoCessazioneFieldSpecified As Boolean
    
    ''' <summary>
    ''' With IsNullable True, a Nothing value is written as an empty element marked xsi:nil rather
    ''' than left out, so this element always appears in output; each string property of this class
    ''' behaves the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property AnnoMese() As String
        Get
            Return Me.annoMeseField
        End Get
        Set
            Me.annoMeseField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlSerializer writes this element only when AnnoMeseGiornoSpecified is True. For example,
    ''' setting AnnoMeseGiorno to 5 but leaving the flag False sends no element at all. Reading a
    ''' reply that lacks the element leaves 0 here with the flag False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property AnnoMeseGiorno() As Integer
        Get
            Return Me.annoMeseGiornoField
        End Get
        Set
            Me.annoMeseGiornoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML; the serializer finds it by the Specified
    ''' name suffix, so renaming either member silently breaks the pairing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AnnoMeseGiornoSpecified() As Boolean
        Get
            Return Me.annoMeseGiornoFieldSpecified
        End Get
        Set
            Me.annoMeseGiornoFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
    Public Property CSC() As String
        Get
            Return Me.cSCField
        End Get
        Set
            Me.cSCField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Carried as plain text and never parsed here, unlike Decorrenza, which is typed as Date.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
    Public Property DataCessazione() As String
        Get
            Return Me.dataCessazioneField
        End Get
        Set
            Me.dataCessazioneField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Serialized as a date-time element only when DecorrenzaSpecified is True. A reply without the
    ''' element leaves Date's default value here with the flag False, so check the flag before
    ''' trusting this value.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
    Public Property Decorrenza() As Date
        Get
            Return Me.decorrenzaField
        End Get
        Set
            Me.decorrenzaField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Must be set True together with Decorrenza, or the value is silently dropped from the
    ''' request.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property DecorrenzaSpecified() As Boolean
        Get
            Return Me.decorrenzaFieldSpecified
        End Get
        Set
            Me.decorrenzaFieldSpecified = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=5)>  _
    Public Property ISTAT() As String
        Get
            Return Me.iSTATField
        End Get
        Set
            Me.iSTATField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=6)>  _
    Public Property Matricola() As String
        Get
            Return Me.matricolaField
        End Get
        Set
            Me.matricolaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=7)>  _
    Public Property RaccUL() As String
        Get
            Return Me.raccULField
        End Get
        Set
            Me.raccULField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=8)>  _
    Public Property SedeCompetente() As String
        Get
            Return Me.sedeCompetenteField
        End Get
        Set
            Me.sedeCompetenteField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=9)>  _
    Public Property SedeZonale() As String
        Get
            Return Me.sedeZonaleField
        End Get
        Set
            Me.sedeZonaleField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=10)>  _
    Public Property StringaCA() As String
        Get
            Return Me.stringaCAField
        End Get
        Set
            Me.stringaCAField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=11)>  _
    Public Property TipoAccentramento() As String
        Get
            Return Me.tipoAccentramentoField
        End Get
        Set
            Me.tipoAccentramentoField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Last element of the record; like AnnoMeseGiorno, it is written only when
    ''' TipoCessazioneSpecified is True, and reads as 0 with the flag False when absent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=12)>  _
    Public Property TipoCessazione() As Short
        Get
            Return Me.tipoCessazioneField
        End Get
        Set
            Me.tipoCessazioneField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property TipoCessazioneSpecified() As Boolean
        Get
            Return Me.tipoCessazioneFieldSpecified
        End Get
        Set
            Me.tipoCessazioneFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' Result body shared by the list and the single operation: both reply wrappers carry one of these,
''' so callers of either overload get the same record-array shape.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Public Class GetCaratteristicheContributiveResponse
    Inherits Object
    
    Private carContrUniEmensListField() As CarContrUniEmens
    
    ''' <summary>
    ''' XmlArray with IsNullable True writes a Nothing array as a nil wrapper element and an empty
    ''' array as an empty wrapper. Nothing in this code replaces a missing array with an empty one,
    ''' so readers should test for Nothing before iterating.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=0)>  _
    Public Property carContrUniEmensList() As CarContrUniEmens()
        Get
            Return Me.carContrUniEmensListField
        End Get
        Set
            Me.carContrUniEmensListField = value
        End Set
    End Property
End Class

''' <summary>
''' Request message for the list operation. With IsWrapped True, the one body member is nested
''' inside a GetCaratteristicheContributiveList element in the services namespace.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetCaratteristicheContributiveList", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetCaratteristicheContributiveListRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public request As GetCaratteristicheContributiveRequest
    
    ''' <summary>
    ''' The parameterless constructor lets the message be filled member by member, as the proxy's
    ''' plain overload does.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal request As GetCaratteristicheContributiveRequest)
        MyBase.New
        Me.request = request
    End Sub
End Class

''' <summary>
''' Reply message for the list operation. Its result is read from inside a
''' GetCaratteristicheContributiveListResponse wrapper in the services namespace.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetCaratteristicheContributiveListResponse", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetCaratteristicheContributiveListResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public GetCaratteristicheContributiveListResult As GetCaratteristicheContributiveResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetCaratteristicheContributiveListResult As GetCaratteristicheContributiveResponse)
        MyBase.New
        Me.GetCaratteristicheContributiveListResult = GetCaratteristicheContributiveListResult
    End Sub
End Class

''' <summary>
''' Arguments for the single operation are sent as three sibling elements inside the wrapper, in
''' Order 0 Matricola, 1 AnnoMeseGiorno, 2 source.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetCaratteristicheContributiveSingle", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetCaratteristicheContributiveSingleRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Matricola As String
    
    ''' <summary>
    ''' There is no IsNullable here because an Integer always has a value, so this element is always
    ''' sent, even when it is 0.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=1)>  _
    Public AnnoMeseGiorno As Integer
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=2)>  _
    Public source As Source
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Sets all three body members at once; the result is equivalent to the member-by-member
    ''' filling in the proxy's overload.
    ''' </summary>
    Public Sub New(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source)
        MyBase.New
        Me.Matricola = Matricola
        Me.AnnoMeseGiorno = AnnoMeseGiorno
        Me.source = source
    End Sub
End Class

''' <summary>
''' This reply carries the same GetCaratteristicheContributiveResponse body as the list operation,
''' under its own wrapper name.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetCaratteristicheContributiveSingleResponse", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetCaratteristicheContributiveSingleResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public GetCaratteristicheContributiveSingleResult As GetCaratteristicheContributiveResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetCaratteristicheContributiveSingleResult As GetCaratteristicheContributiveResponse)
        MyBase.New
        Me.GetCaratteristicheContributiveSingleResult = GetCaratteristicheContributiveSingleResult
    End Sub
End Class

''' <summary>
''' Same three members and order as the single request, but wrapped in a GetUnitaOperative element.
''' The two request types are therefore not interchangeable even though their fields match.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetUnitaOperative", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetUnitaOperativeRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Matricola As String
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=1)>  _
    Public AnnoMeseGiorno As Integer
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=2)>  _
    Public source As Source
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source)
        MyBase.New
        Me.Matricola = Matricola
        Me.AnnoMeseGiorno = AnnoMeseGiorno
        Me.source = source
    End Sub
End Class

''' <summary>
''' The wrapper element is named GetUnitaOperativeResponse, unlike this class. Its body member holds
''' a GetUnitaOperativeResponse object, which the plain proxy overload returns.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="GetUnitaOperativeResponse", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class GetUnitaOperativeResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public GetUnitaOperativeResult As GetUnitaOperativeResponse
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetUnitaOperativeResult As GetUnitaOperativeResponse)
        MyBase.New
        Me.GetUnitaOperativeResult = GetUnitaOperativeResult
    End Sub
End Class

''' <summary>
''' Sends a whole DataSet as one nillable body element. No type here describes the tables and rows
''' it carries, so the caller and the service must agree on that layout themselves.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="CarContrPosSportSpett", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class CarContrPosSportSpettRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public ds As DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal ds As DataSet)
        MyBase.New
        Me.ds = ds
    End Sub
End Class

''' <summary>
''' Reply wrapper whose only body member is the DataSet returned by the service.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="CarContrPosSportSpettResponse", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class CarContrPosSportSpettResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public CarContrPosSportSpettResult As DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal CarContrPosSportSpettResult As DataSet)
        MyBase.New
        Me.CarContrPosSportSpettResult = CarContrPosSportSpettResult
    End Sub
End Class

''' <summary>
''' Request for the VerificaAnagraficaExINPDAP operation, holding an array of Azienda and a string
''' as two ordered body elements.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="VerificaAnagraficaExINPDAP", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class VerificaAnagraficaExINPDAPRequest
    
    ''' <summary>
    ''' The array wrapper element is in the services namespace, while XmlArrayItem puts each Azienda
    ''' item in the entities namespace. A Nothing array is sent as a nil element, and an empty array
    ''' as an empty one.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true),  _
     System.Xml.Serialization.XmlArrayItemAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public aziende() As Azienda
    
    ''' <summary>
    ''' Second body element, after the array; a Nothing value becomes a nil element.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=1),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public descrizioneErroreValidazione As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String)
        MyBase.New
        Me.aziende = aziende
        Me.descrizioneErroreValidazione = descrizioneErroreValidazione
    End Sub
End Class

''' <summary>
''' Reply wrapper holding an EsitoVerificaAnagraficaExINPDAP as its single body member.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="VerificaAnagraficaExINPDAPResponse", WrapperNamespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", IsWrapped:=true)>  _
Public Class VerificaAnagraficaExINPDAPResponse
    
    <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://services.inps.it/CaratteristicheContributiveAzienda/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public VerificaAnagraficaExINPDAPResult As EsitoVerificaAnagraficaExINPDAP
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal VerificaAnagraficaExINPDAPResult As EsitoVerificaAnagraficaExINPDAP)
        MyBase.New
        Me.VerificaAnagraficaExINPDAPResult = VerificaAnagraficaExINPDAPResult
    End Sub
End Class

''' <summary>
''' Proxy over a WCF channel. Each operation has an interface-bound method that takes the message
''' wrapper and a plain overload that takes the arguments. The plain overload builds the wrapper,
''' calls through the interface so the request reaches the channel, and returns the unwrapped
''' result.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
Public Class CaratteristicheContributiveClient
    Inherits System.ServiceModel.ClientBase(Of UniEMensIndiv.ICaratteristicheContributive)
    Implements UniEMensIndiv.ICaratteristicheContributive
    
    ''' <summary>
    ''' Uses the single client endpoint configured for ICaratteristicheContributive in the
    ''' application configuration; ClientBase throws if it finds none or more than one.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Selects the named endpoint element from configuration, which is needed when several
    ''' endpoints share the contract.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    ''' <summary>
    ''' Keeps the configured binding and behaviors but replaces the configured address with the
    ''' given URI string.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Needs no configuration file entry, because the binding and the address are supplied
    ''' directly.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ICaratteristicheContributive_GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveListRequest) As GetCaratteristicheContributiveListResponse Implements UniEMensIndiv.ICaratteristicheContributive.GetCaratteristicheContributiveList
        ' Channel is ClientBase's proxy for the contract, and the call blocks until the reply
        ' arrives. A service fault or transport error is raised here as an exception and leaves
        ' the client Faulted; a faulted client must be aborted and replaced rather than reused.
        Return MyBase.Channel.GetCaratteristicheContributiveList(request)
    End Function
    
    Public Function GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveRequest) As GetCaratteristicheContributiveResponse
        ' The wrapper starts empty, and only its request member is set before sending.
        Dim inValue As GetCaratteristicheContributiveListRequest = New GetCaratteristicheContributiveListRequest()
        inValue.request = request
        ' Casting Me to the interface routes the call to
        ' ICaratteristicheContributive_GetCaratteristicheContributiveList. In VB, the Implements
        ' clause binds the interface member, not the method name.
        Dim retVal As GetCaratteristicheContributiveListResponse = CType(Me,UniEMensIndiv.ICaratteristicheContributive).GetCaratteristicheContributiveList(inValue)
        ' Unwraps the single body member; a Nothing result from the service is returned as
        ' Nothing.
        Return retVal.GetCaratteristicheContributiveListResult
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetCaratteristicheContributiveSingle(ByVal request As GetCaratteristicheContributiveSingleRequest) As GetCaratteristicheContributiveSingleResponse Implements UniEMensIndiv.ICaratteristicheContributive.GetCaratteristicheContributiveSingle
        ' Forwards the wrapper unchanged to the channel; the plain overload below builds the
        ' wrapper for callers.
        Return MyBase.Channel.GetCaratteristicheContributiveSingle(request)
    End Function
    
    ''' <summary>
    ''' Overload resolution tells this apart from the wrapper-taking version by its three
    ''' parameters; it returns the inner response, not the wrapper.
    ''' </summary>
    Public Function GetCaratteristicheContributiveSingle(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetCaratteristicheContributiveResponse
        Dim inValue As GetCaratteristicheContributiveSingleRequest = New GetCaratteristicheContributiveSingleRequest()
        inValue.Matricola = Matricola
        inValue.AnnoMeseGiorno = AnnoMeseGiorno
        inValue.source = source
        ' Goes through the interface cast, so the call lands in the wrapper-taking
        ' GetCaratteristicheContributiveSingle above.
        Dim retVal As GetCaratteristicheContributiveSingleResponse = CType(Me,UniEMensIndiv.ICaratteristicheContributive).GetCaratteristicheContributiveSingle(inValue)
        Return retVal.GetCaratteristicheContributiveSingleResult
    End Function
    
    ''' <summary>
    ''' Returns the GetUnitaOperativeResponse1 wrapper, while the plain overload returns the
    ''' GetUnitaOperativeResponse it contains.
    ''' </summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function GetUnitaOperative(ByVal request As GetUnitaOperativeRequest) As GetUnitaOperativeResponse1 Implements UniEMensIndiv.ICaratteristicheContributive.GetUnitaOperative
        Return MyBase.Channel.GetUnitaOperative(request)
    End Function
    
    ''' <summary>
    ''' Takes the same arguments as GetCaratteristicheContributiveSingle, but the request is sent
    ''' under the GetUnitaOperative wrapper and yields a different result type.
    ''' </summary>
    Public Function GetUnitaOperative(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetUnitaOperativeResponse
        Dim inValue As GetUnitaOperativeRequest = New GetUnitaOperativeRequest()
        inValue.Matricola = Matricola
        inValue.AnnoMeseGiorno = AnnoMeseGiorno
        inValue.source = source
        ' The interface cast dispatches to the wrapper-taking GetUnitaOperative, which sends the
        ' request over the channel.
        Dim retVal As GetUnitaOperativeResponse1 = CType(Me,UniEMensIndiv.ICaratteristicheContributive).GetUnitaOperative(inValue)
        Return retVal.GetUnitaOperativeResult
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function ICaratteristicheContributive_CarContrPosSportSpett(ByVal request As CarContrPosSportSpettRequest) As CarContrPosSportSpettResponse Implements UniEMensIndiv.ICaratteristicheContributive.CarContrPosSportSpett
        ' Bound to the interface's CarContrPosSportSpett through Implements, so the plain overload
        ' below can keep the short name.
        Return MyBase.Channel.CarContrPosSportSpett(request)
    End Function
    
    ''' <summary>
    ''' Sends the DataSet and returns whatever DataSet the service puts in the reply; the two are
    ''' separate objects on the wire.
    ''' </summary>
    Public Function CarContrPosSportSpett(ByVal ds As DataSet) As DataSet
        Dim inValue As CarContrPosSportSpettRequest = New CarContrPosSportSpettRequest()
        inValue.ds = ds
        Dim retVal As CarContrPosSportSpettResponse = CType(Me,UniEMensIndiv.ICaratteristicheContributive).CarContrPosSportSpett(inValue)
        Return retVal.CarContrPosSportSpettResult
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function VerificaAnagraficaExINPDAP(ByVal request As VerificaAnagraficaExINPDAPRequest) As VerificaAnagraficaExINPDAPResponse Implements UniEMensIndiv.ICaratteristicheContributive.VerificaAnagraficaExINPDAP
        ' Forwards the prepared wrapper straight to the channel, with the same failure behavior as
        ' the other channel calls.
        Return MyBase.Channel.VerificaAnagraficaExINPDAP(request)
    End Function
    
    ''' <summary>
    ''' Packs both arguments in order, sends them, and returns the EsitoVerificaAnagraficaExINPDAP
    ''' taken from the reply wrapper.
    ''' </summary>
    Public Function VerificaAnagraficaExINPDAP(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String) As EsitoVerificaAnagraficaExINPDAP
        Dim inValue As VerificaAnagraficaExINPDAPRequest = New VerificaAnagraficaExINPDAPRequest()
        inValue.aziende = aziende
        inValue.descrizioneErroreValidazione = descrizioneErroreValidazione
        Dim retVal As VerificaAnagraficaExINPDAPResponse = CType(Me,UniEMensIndiv.ICaratteristicheContributive).VerificaAnagraficaExINPDAP(inValue)
        Return retVal.VerificaAnagraficaExINPDAPResult
    End Function
End Class

