' Severity enum serialized as a data contract in the WCF_Uniemens.Entities namespace; Low is its
' one member marked for serialization.
#Region "Enum"
Namespace WCF_Uniemens.Entities
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"), _
 Global.System.Runtime.Serialization.DataContractAttribute(Name:="Severity",  _
    [Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
Public Enum Severity

    <Global.System.Runtime.Serialization.EnumMemberAttribute()> _
    Low

End Enum

End Namespace
#End Region
