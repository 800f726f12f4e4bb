' Describes one UnitaOperativa record as six String properties serialized in a fixed element
' order, from Denominazione through Provincia. All of them are nullable text with no Specified
' flags. Each element is therefore always written, as xsi:nil when Nothing, and no value is parsed
' or checked.
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")>  _
Partial Public Class UnitaOperativa
    
    Private denominazioneField As String
    
    Private indirizzoField As String
    
    Private localitaField As String
    
    ''' <summary>
    ''' Same type and nullability as Matricola in CaratteristicheContributiveData, but here it sits
    ''' at position 3 rather than 1.
    ''' </summary>
    Private matricolaField As String
    
    ''' <summary>
    ''' Kept as text, so a value such as 007 keeps its leading zeros; converting it to a number
    ''' would change what is written back.
    ''' </summary>
    Private progressivoField As String
    
    Private provinciaField As String
    
    ''' <summary>
    ''' Positions 0 to 5 set the XmlSerializer element order; reordering them changes the sequence
    ''' the service sees, and a new member needs Order 6.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property Denominazione() As String
        Get
            Return Me.denominazioneField
        End Get
        Set
            Me.denominazioneField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
    Public Property Indirizzo() As String
        Get
            Return Me.indirizzoField
        End Get
        Set
            Me.indirizzoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
    Public Property Localita() As String
        Get
            Return Me.localitaField
        End Get
        Set
            Me.localitaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
    Public Property Matricola() As String
        Get
            Return Me.matricolaField
        End Get
        Set
            Me.matricolaField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=4)>  _
    Public Property Progressivo() As String
        Get
            Return Me.progressivoField
        End Get
        Set
            Me.progressivoField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=5)>  _
    Public Property Provincia() As String
        Get
            Return Me.provinciaField
        End Get
        Set
            Me.provinciaField = value
        End Set
    End Property
End Class
