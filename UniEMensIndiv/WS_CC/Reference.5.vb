' Declares the WCF service contract that a client channel built on ICaratteristicheContributive
' uses to call the remote service, plus three data contract enums its messages share. Each
' interface method becomes one SOAP request/reply exchange. The Action string in the request names
' the operation on the service side, and the reply must carry the matching ReplyAction. A service
' error sent as a declared fault reaches the caller as FaultException(Of
' CaratteristicheContributiveFaultException) instead of a generic communication error. The enums
' are written on the wire by member name, so their names must match what the service expects.
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace WS_CC
    
    ''' <summary>
    ''' ConfigurationName is the contract name that a client endpoint in the application config must
    ''' reference; renaming the interface does not change it, but editing this string breaks the
    ''' link to any endpoint already configured with the old value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/", ConfigurationName:="WS_CC.ICaratteristicheContributive")>  _
    Public Interface ICaratteristicheContributive
        
        ''' <summary>
        ''' Every Action is the contract namespace, the interface name, a slash and the operation
        ''' name, split with &amp; _ only to keep lines short. ReplyAction is that same string plus
        ''' "Response", and the fault action adds the fault type name plus "Fault". If one character
        ''' differs from the service's own value, the service cannot route the request or the reply
        ''' is rejected.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributivePosPA", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributivePosPAResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributivePosPACaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetCaratteristicheContributivePosPA(ByVal input As CCPubblicoRequest) As CCPubblicoResponse
        
        ''' <summary>
        ''' The fault detail lives in the entities data contract namespace, not the service
        ''' namespace, and the same Name/Namespace pair is repeated on every operation so that all
        ''' of them deserialize the same fault type.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveList", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveListResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveListCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveRequest) As GetCaratteristicheContributiveResponse
        
        ''' <summary>
        ''' The three arguments travel as separate message parts, with source serialized as the
        ''' member name of the Source enum. Calling with (Source)5 fails on the client during
        ''' serialization because 5 is not a declared member, so the request is never sent.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveSingle", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveSingleResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributiveSingleCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetCaratteristicheContributiveSingle(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetCaratteristicheContributiveResponse
        
        ''' <summary>
        ''' Same parameter shape as GetCaratteristicheContributiveSingle, but a different Action and
        ''' result type, so the two calls cannot be swapped by changing only the return type here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetUn"& _ 
            "itaOperative", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetUn"& _ 
            "itaOperativeResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetUn"& _ 
            "itaOperativeCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetUnitaOperative(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetUnitaOperativeResponse
        
        ''' <summary>
        ''' The DataSet is serialized with its XML schema both ways. The caller receives a new
        ''' DataSet from the reply, so changes made on the service side do not appear in the
        ''' instance that was passed in.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosSportSpett", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosSportSpettResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosSportSpettCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function CarContrPosSportSpett(ByVal ds As System.Data.DataSet) As System.Data.DataSet
        
        ''' <summary>
        ''' The array is sent as a sequence of Azienda elements. An empty array is still a valid
        ''' message, but a Nothing array element in an array depends on how the Azienda contract
        ''' handles nulls.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAP", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAPResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAPCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function VerificaAnagraficaExINPDAP(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult
        
        ''' <summary>
        ''' This variant takes Azienda1 elements and an extra leading string, yet returns the same
        ''' VerificaAnagraficaExINPDAPResult as the first version, so callers can handle both
        ''' results with one code path.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAP2", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAP2Response"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Veri"& _ 
            "ficaAnagraficaExINPDAP2CaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function VerificaAnagraficaExINPDAP2(ByVal ricostruzioneCarriera As String, ByVal aziende() As Azienda1, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult
        
        ''' <summary>
        ''' TimeStampRichiesta is marked Out, so WCF sends no value for it in the request and fills
        ''' it from the reply. Any value the caller set before the call is overwritten when the call
        ''' succeeds, and it is left as it was if a fault is thrown.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosDMAG", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosDMAGResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/CarC"& _ 
            "ontrPosDMAGCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function CarContrPosDMAG(<System.Runtime.InteropServices.Out()> ByRef TimeStampRichiesta As Date, ByVal ds As System.Data.DataSet) As System.Data.DataSet
        
        ''' <summary>
        ''' The request and response classes with the suffix 2 are distinct message types with their
        ''' own Action. Sending a GetCaratteristicheContributiveRequest here does not compile, which
        ''' keeps the two versions apart.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributive2", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributive2Response"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCa"& _ 
            "ratteristicheContributive2CaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetCaratteristicheContributive2(ByVal request As GetCaratteristicheContributiveRequest2) As GetCaratteristicheContributiveResponse2
        
        ''' <summary>
        ''' Follows the single request object/single response object pattern. All inputs go inside
        ''' IntegritaControlliRequest, so a new field needs a change to that type, not to this
        ''' signature.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Inte"& _ 
            "gritaControlli", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Inte"& _ 
            "gritaControlliResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/Inte"& _ 
            "gritaControlliCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function IntegritaControlli(ByVal request As IntegritaControlliRequest) As IntegritaControlliResponse
        
        ''' <summary>
        ''' ByRef makes request both an input and an output part of the message. After the call, the
        ''' caller's variable points to the instance deserialized from the reply, not the object
        ''' originally passed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "mponents", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "mponentsResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "mponentsCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetComponents(ByRef request As ComponentRequest) As ComponentResponse
        
        ''' <summary>
        ''' Both arguments are plain strings sent as they are. Nothing on the client checks the
        ''' checksum format, so an empty or Nothing value goes to the service unchanged.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "ntrolli", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "ntrolliResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetCo"& _ 
            "ntrolliCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetControlli(ByVal collezione As String, ByVal existingFileCheckSum As String) As DownloadResponse
        
        ''' <summary>
        ''' This is the last operation on the contract. Any operation added to the service must also
        ''' be declared here with its own Action, ReplyAction and FaultContract attributes, or the
        ''' client cannot call it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetNe"& _ 
            "wsAvvisi", ReplyAction:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetNe"& _ 
            "wsAvvisiResponse"),  _
         System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://dto.ws.web.servaldma.inpdap.it/servaldma/ICaratteristicheContributive/GetNe"& _ 
            "wsAvvisiCaratteristicheContributiveFaultExceptionFault",  _
            Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
        Function GetNewsAvvisi(ByVal request As NewsAvvisiRequest) As NewsAvvisiResponse
    End Interface
    
    ''' <summary>
    ''' Result codes shared with the service. Because EnumMember has no Value, each member is
    ''' written by its name, so the numbers 0 to 5 matter only in local code, while renaming a
    ''' member changes what goes on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReturnType", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
    Public Enum ReturnType As Integer
        
        ''' <summary>
        ''' OK is 0, which is also the default of an unset ReturnType field, so an object that was
        ''' never assigned serializes as OK.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        OK = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        BusinessError = 1
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        ValidationError = 2
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SecurityError = 3
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        EnvironmentalError = 4
        
        ''' <summary>
        ''' If the service sends a name not listed here, for example a newly added code,
        ''' deserialization of the whole message fails instead of producing an unknown value.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        UnhandledException = 5
    End Enum
    
    ''' <summary>
    ''' Declares only one member. Casting any other integer, such as 1, to Severity compiles but
    ''' makes serialization throw, because only named EnumMember values can be written.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Severity", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0")>  _
    Public Enum Severity As Integer
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        Low = 0
    End Enum
    
    ''' <summary>
    ''' Passed to GetCaratteristicheContributiveSingle and GetUnitaOperative. SQL and DB2 are the
    ''' only two values the contract accepts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Source", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.En"& _ 
        "tities")>  _
    Public Enum Source As Integer
        
        ''' <summary>
        ''' DB2 goes on the wire as the text DB2, not as 1, so reordering or renumbering these
        ''' members does not affect the service, but renaming them does.
        ''' </summary>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SQL = 0
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        DB2 = 1
    End Enum
End Namespace
