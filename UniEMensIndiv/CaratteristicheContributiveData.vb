' Carries one entry of contributory characteristics for XmlSerializer, written as the ordered
' elements AnnoMeseGiorno, Matricola and Source. The two value-typed members are each paired with
' an XmlIgnore Boolean flag. The serializer matches these flags by the Specified naming rule. A
' member appears in the XML only when its flag is True, and the flag is set to True when the
' element is read back.
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Partial Public Class CaratteristicheContributiveData
    
    Private annoMeseGiornoField As Integer
    
    ''' <summary>
    ''' Starts False, so an AnnoMeseGiorno set to a value such as 5 is still left out of the XML
    ''' until this flag is also set to True.
    ''' </summary>
    Private annoMeseGiornoFieldSpecified As Boolean
    
    Private matricolaField As String
    
    Private sourceField As Source
    
    Private sourceFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property AnnoMeseGiorno() As Integer
        Get
            Return Me.annoMeseGiornoField
        End Get
        Set
            Me.annoMeseGiornoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property AnnoMeseGiornoSpecified() As Boolean
        Get
            Return Me.annoMeseGiornoFieldSpecified
        End Get
        Set
            Me.annoMeseGiornoFieldSpecified = value
        End Set
    End Property
    
    ''' <summary>
    ''' IsNullable makes a Nothing Matricola go out as an empty element marked xsi:nil instead of
    ''' being dropped, which is why this member needs no Specified flag.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
    Public Property Matricola() As String
        Get
            Return Me.matricolaField
        End Get
        Set
            Me.matricolaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property Source() As Source
        Get
            Return Me.sourceField
        End Get
        Set
            Me.sourceField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property SourceSpecified() As Boolean
        Get
            Return Me.sourceFieldSpecified
        End Get
        Set
            Me.sourceFieldSpecified = value
        End Set
    End Property
End Class
