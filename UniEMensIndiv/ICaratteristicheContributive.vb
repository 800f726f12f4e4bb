' Declares a WCF client/service contract with five operations. Each operation takes one request
' message and returns one response message. Messages use XmlSerializer formatting, so their types
' must follow XmlSerializer rules rather than data-contract rules. Each operation declares
' CaratteristicheContributiveFaultException as a typed SOAP fault, which a WCF client receives as
' FaultException(Of CaratteristicheContributiveFaultException). Every Action is the contract
' namespace plus "ICaratteristicheContributive/" plus the operation name, and each reply Action
' appends "Response".
Imports UniEMensIndiv.WCF_Uniemens.Entities

''' <summary>
''' ConfigurationName is the name an endpoint's contract setting in the configuration file must use
''' to bind to this interface, and Namespace is the base of every Action URI below.
''' </summary>
<Global.System.ServiceModel.ServiceContractAttribute([Namespace]:="http://services.inps.it/CaratteristicheContributiveAzienda/", ConfigurationName:="ICaratteristicheContributive"), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
Public Interface ICaratteristicheContributive

    ''' <summary>
    ''' The Action literals are split with &amp; only for line length, and the joined text must stay
    ''' exact because WCF dispatches messages by matching the full Action string. The fault Action
    ''' follows the pattern operation Action plus fault type name plus "Fault".
    ''' </summary>
    <Global.System.ServiceModel.OperationContractAttribute(Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveList", ReplyAction:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveListResponse"), _
     Global.System.ServiceModel.XmlSerializerFormatAttribute(), _
     Global.System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveListCaratteristicheContributiveFaultExce" & _
        "ptionFault", Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
    Function GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveListRequest) As GetCaratteristicheContributiveListResponse

    ''' <summary>
    ''' Same pattern as the list operation, for the single-item lookup: the pieces must rejoin to
    ''' ".../GetCaratteristicheContributiveSingle" exactly, with its own fault Action.
    ''' </summary>
    <Global.System.ServiceModel.OperationContractAttribute(Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveSingle", ReplyAction:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveSingleResponse"), _
     Global.System.ServiceModel.XmlSerializerFormatAttribute(), _
     Global.System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetCaratteristicheContributiveSingleCaratteristicheContributiveFaultExc" & _
        "eptionFault", Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
    Function GetCaratteristicheContributiveSingle(ByVal request As GetCaratteristicheContributiveSingleRequest) As GetCaratteristicheContributiveSingleResponse

    ''' <summary>
    ''' The reply type is GetUnitaOperativeResponse1, not GetUnitaOperativeResponse, so callers must
    ''' use that suffixed message type.
    ''' </summary>
    <Global.System.ServiceModel.OperationContractAttribute(Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetUnitaOperative", ReplyAction:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetUnitaOperativeResponse"), _
     Global.System.ServiceModel.XmlSerializerFormatAttribute(), _
     Global.System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/GetUnitaOperativeCaratteristicheContributiveFaultExceptionFault", Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
    Function GetUnitaOperative(ByVal request As GetUnitaOperativeRequest) As GetUnitaOperativeResponse1

    ''' <summary>
    ''' The fault Action here fits mostly on one line, but it still follows operation Action plus
    ''' "CaratteristicheContributiveFaultExceptionFault".
    ''' </summary>
    <Global.System.ServiceModel.OperationContractAttribute(Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/CarContrPosSportSpett", ReplyAction:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/CarContrPosSportSpettResponse"), _
     Global.System.ServiceModel.XmlSerializerFormatAttribute(), _
     Global.System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/CarContrPosSportSpettCaratteristicheContributiveFaultExceptionFault", Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
    Function CarContrPosSportSpett(ByVal request As CarContrPosSportSpettRequest) As CarContrPosSportSpettResponse

    ''' <summary>
    ''' The fault Action string ends by concatenating "Faul" and "t", so both pieces are required to
    ''' form the complete suffix.
    ''' </summary>
    <Global.System.ServiceModel.OperationContractAttribute(Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/VerificaAnagraficaExINPDAP", ReplyAction:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/VerificaAnagraficaExINPDAPResponse"), _
     Global.System.ServiceModel.XmlSerializerFormatAttribute(), _
     Global.System.ServiceModel.FaultContractAttribute(GetType(CaratteristicheContributiveFaultException), Action:="http://services.inps.it/CaratteristicheContributiveAzienda/ICaratteristicheCont" & _
        "ributive/VerificaAnagraficaExINPDAPCaratteristicheContributiveFaultExceptionFaul" & _
        "t", Name:="CaratteristicheContributiveFaultException", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
    Function VerificaAnagraficaExINPDAP(ByVal request As VerificaAnagraficaExINPDAPRequest) As VerificaAnagraficaExINPDAPResponse

End Interface
