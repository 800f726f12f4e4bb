' Data contract carrying a nullable Code, a Severty value, a Message and a StackTrace, bound by
' Name and Namespace to the XML the service sends. Elements the contract does not declare are kept
' in ExtensionData, so a message that is read and written again does not lose them.
Namespace WCF_Uniemens.Entities
    
    ''' <summary>
    ''' The Name and Namespace must match those of the incoming XML; otherwise the serializer will
    ''' not map it to this class.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Namespace:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities", Name:="CaratteristicheContributiveFaultException"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CaratteristicheContributiveFaultException
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' The DataContractSerializer fills this with undeclared elements and writes them back on
        ''' serialization.
        ''' </summary>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so a missing or nil Code element stays Nothing instead of becoming 0.
        ''' </summary>
        Private CodeField As System.Nullable(Of Integer)
        
        Private SevertyField As Severity
        
        Private MessageField As String
        
        Private StackTraceField As String
        
        '''<summary>
        '''Gets or sets structure that contains extra data.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Code() As System.Nullable(Of Integer)
            Get
                Return Me.CodeField
            End Get
            Set
                Me.CodeField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Severty() As Severity
            Get
                Return Me.SevertyField
            End Get
            Set
                Me.SevertyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Members without Order (Code, Severty) come first, in alphabetical order, then Message
        ''' (2) and StackTrace (3). Elements that arrive in another order may be left unread.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Property Message() As String
            Get
                Return Me.MessageField
            End Get
            Set
                Me.MessageField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public Property StackTrace() As String
            Get
                Return Me.StackTraceField
            End Get
            Set
                Me.StackTraceField = value
            End Set
        End Property
    End Class
End Namespace
