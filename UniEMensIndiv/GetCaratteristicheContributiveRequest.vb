' Wraps the CaratteristicheContributiveData entries of a request in one nillable array element
' whose children follow each entry's own ordered layout.
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Partial Public Class GetCaratteristicheContributiveRequest
    
    Private caratteristicheContributiveDataListField() As CaratteristicheContributiveData
    
    ''' <summary>
    ''' A Nothing list is sent as a nil element, while an empty array produces an empty wrapper.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=0)>  _
    Public Property caratteristicheContributiveDataList() As CaratteristicheContributiveData()
        Get
            Return Me.caratteristicheContributiveDataListField
        End Get
        Set
            Me.caratteristicheContributiveDataListField = value
        End Set
    End Property
End Class
