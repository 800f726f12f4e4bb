'''<summary>
'''Formato dell'xml di risposta del WS_Uniemens
'''</summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/Entities")>  _
Partial Public Class EsitoVerificaAnagraficaExINPDAPRigaErrore
    
    ''' <summary>
    ''' Every text member is a nullable String, so each element is always written, as xsi:nil when
    ''' Nothing, and values such as year or month text pass through unparsed, keeping leading zeros
    ''' or any other content.
    ''' </summary>
    Private annoFieldField As String
    
    Private cFAzienda_APPFieldField As String
    
    Private cFAzienda_DICHFieldField As String
    
    ''' <summary>
    ''' Date has no Nothing state, so if the dataFineField element is missing when reading, this
    ''' keeps the default of 1 January 0001.
    ''' </summary>
    Private dataFineFieldField As Date
    
    Private dataFineFieldSpecified1Field As Boolean
    
    Private dataInizioFieldField As Date
    
    Private dataInizioFieldSpecified1Field As Boolean
    
    Private idRigaFieldField As String
    
    Private meseFieldField As String
    
    Private motivoErroreFieldField As String
    
    Private pRGAZIENDA_APPFieldField As String
    
    Private pRGAZIENDA_DICHFieldField As String
    
    ''' <summary>
    ''' Order values 0 to 11 fix the element sequence; once one member has Order, XmlSerializer
    ''' requires it on every member, so a new property needs the next index, 12.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property annoField() As String
        Get
            Return Me.annoFieldField
        End Get
        Set
            Me.annoFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
    Public Property cFAzienda_APPField() As String
        Get
            Return Me.cFAzienda_APPFieldField
        End Get
        Set
            Me.cFAzienda_APPFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
    Public Property cFAzienda_DICHField() As String
        Get
            Return Me.cFAzienda_DICHFieldField
        End Get
        Set
            Me.cFAzienda_DICHFieldField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Written as an xs:dateTime element at position 3 on every serialization, whatever the flag
    ''' below holds.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
    Public Property dataFineField() As Date
        Get
            Return Me.dataFineFieldField
        End Get
        Set
            Me.dataFineFieldField = value
        End Set
    End Property
    
    ''' <summary>
    ''' The property name ends in 1, so XmlSerializer does not treat it as the Specified flag for
    ''' dataFineField; it is instead read and written as its own Boolean element named
    ''' dataFineFieldSpecified, and the date is always emitted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("dataFineFieldSpecified", Order:=4)>  _
    Public Property dataFineFieldSpecified1() As Boolean
        Get
            Return Me.dataFineFieldSpecified1Field
        End Get
        Set
            Me.dataFineFieldSpecified1Field = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
    Public Property dataInizioField() As Date
        Get
            Return Me.dataInizioFieldField
        End Get
        Set
            Me.dataInizioFieldField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same arrangement as the end-date pair: dataInizioField is always written, and this flag
    ''' travels as its own dataInizioFieldSpecified element at position 6.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("dataInizioFieldSpecified", Order:=6)>  _
    Public Property dataInizioFieldSpecified1() As Boolean
        Get
            Return Me.dataInizioFieldSpecified1Field
        End Get
        Set
            Me.dataInizioFieldSpecified1Field = value
        End Set
    End Property
    
    ''' <summary>
    ''' Element names come from these property names, so they carry the Field suffix, for example
    ''' idRigaField and motivoErroreField; renaming a property changes the element the service must
    ''' send.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=7)>  _
    Public Property idRigaField() As String
        Get
            Return Me.idRigaFieldField
        End Get
        Set
            Me.idRigaFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=8)>  _
    Public Property meseField() As String
        Get
            Return Me.meseFieldField
        End Get
        Set
            Me.meseFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=9)>  _
    Public Property motivoErroreField() As String
        Get
            Return Me.motivoErroreFieldField
        End Get
        Set
            Me.motivoErroreFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=10)>  _
    Public Property pRGAZIENDA_APPField() As String
        Get
            Return Me.pRGAZIENDA_APPFieldField
        End Get
        Set
            Me.pRGAZIENDA_APPFieldField = value
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=11)>  _
    Public Property pRGAZIENDA_DICHField() As String
        Get
            Return Me.pRGAZIENDA_DICHFieldField
        End Get
        Set
            Me.pRGAZIENDA_DICHFieldField = value
        End Set
    End Property
End Class
