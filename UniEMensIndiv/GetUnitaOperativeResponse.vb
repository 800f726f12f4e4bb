' Holds the UnitaOperativa records of a response under a single array element named
' UnitaOperativa.
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Partial Public Class GetUnitaOperativeResponse
    
    Private unitaOperativaField() As UnitaOperativa
    
    ''' <summary>
    ''' A nil element reads back as Nothing, and For Each over Nothing throws, so callers must check
    ''' before looping.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=0)>  _
    Public Property UnitaOperativa() As UnitaOperativa()
        Get
            Return Me.unitaOperativaField
        End Get
        Set
            Me.unitaOperativaField = value
        End Set
    End Property
End Class
