' Serializable yes/no outcome whose contract Name maps it to EsitoVerificaTrasmissibilita on the
' wire, so the CLR name can carry a suffix.
Imports UniEMensIndiv.WCF_Uniemens.Entities

Namespace WS_CC
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
 Global.System.Runtime.Serialization.DataContractAttribute(Name:="EsitoVerificaTrasmissibilita", [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Proxies.Legacy.SerValDMAPortSe"& _ 
    "rvice2")>  _
Public Enum EsitoVerificaTrasmissibilita1
    
    ''' <summary>
    ''' EnumMember without a Value serializes as the member name itself.
    ''' </summary>
    <Global.System.Runtime.Serialization.EnumMemberAttribute()>  _
    SI
    
    <Global.System.Runtime.Serialization.EnumMemberAttribute()>  _
    NO
End Enum
End namespace
