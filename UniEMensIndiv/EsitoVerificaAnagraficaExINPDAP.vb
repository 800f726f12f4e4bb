' Holds a response of a nullable outcome string followed by an array of error rows, in that
' element order, under an XML namespace different from the other classes here.
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/Entities")>  _
Partial Public Class EsitoVerificaAnagraficaExINPDAP
    
    Private esitoFieldField As String
    
    Private rigaErroreFieldField() As EsitoVerificaAnagraficaExINPDAPRigaErrore
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property esitoField() As String
        Get
            Return Me.esitoFieldField
        End Get
        Set
            Me.esitoFieldField = value
        End Set
    End Property
    
    ''' <summary>
    ''' With no XmlArrayItem, each row becomes a child named after the row type inside a
    ''' rigaErroreField wrapper; Nothing gives a nil wrapper, while an empty array gives an empty
    ''' one.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1)>  _
    Public Property rigaErroreField() As EsitoVerificaAnagraficaExINPDAPRigaErrore()
        Get
            Return Me.rigaErroreFieldField
        End Get
        Set
            Me.rigaErroreFieldField = value
        End Set
    End Property
End Class
