' Defines the message shapes and async completion arguments for a SOAP web service client, using
' the XML serializer to map classes to XML. The data classes are property bags, and their
' attributes fix element names, XML Schema types, namespaces and nesting. Each completion-args
' class wraps the object array delivered when an async call finishes, and its accessors read fixed
' positions: index 0 for the return value, and indexes 1 and 2 for the extra outputs of the
' verification call. Every accessor calls RaiseExceptionIfNecessary first, so reading a result
' after a failed or cancelled call throws instead of returning data. Option Strict Off allows
' implicit narrowing conversions and late binding in this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CCUniEMens
    
    ''' <summary>
    ''' Flat record that appears at index 0 of the CarContrAziendaHost and CarContrAzienda
    ''' completion args. The serializer reads and writes it only through the public properties.
    ''' Renaming a property therefore changes the element name in the XML unless an attribute pins
    ''' the old name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class CarContrUniEMens
        
        Private matricolaField As String
        
        Private cSCField As String
        
        Private stringaCAField As String
        
        Private iSTATField As String
        
        Private sedeZonaleField As String
        
        Private tipoAccentramentoField As String
        
        ''' <summary>
        ''' Date is a value type, so a missing element leaves the field at its default, 1 January
        ''' 0001 at midnight, rather than Nothing. No Specified flag exists, so callers cannot tell
        ''' an absent date from that value.
        ''' </summary>
        Private decorrenzaField As Date
        
        ''' <summary>
        ''' Short holds only -32768 to 32767. A larger number in the XML makes deserialization fail
        ''' rather than wrap, and a missing element leaves 0.
        ''' </summary>
        Private tipoCessazioneField As Short
        
        Public Property Matricola() As String
            Get
                Return Me.matricolaField
            End Get
            Set
                Me.matricolaField = value
            End Set
        End Property
        
        Public Property CSC() As String
            Get
                Return Me.cSCField
            End Get
            Set
                Me.cSCField = value
            End Set
        End Property
        
        Public Property StringaCA() As String
            Get
                Return Me.stringaCAField
            End Get
            Set
                Me.stringaCAField = value
            End Set
        End Property
        
        Public Property ISTAT() As String
            Get
                Return Me.iSTATField
            End Get
            Set
                Me.iSTATField = value
            End Set
        End Property
        
        Public Property SedeZonale() As String
            Get
                Return Me.sedeZonaleField
            End Get
            Set
                Me.sedeZonaleField = value
            End Set
        End Property
        
        Public Property TipoAccentramento() As String
            Get
                Return Me.tipoAccentramentoField
            End Get
            Set
                Me.tipoAccentramentoField = value
            End Set
        End Property
        
        Public Property Decorrenza() As Date
            Get
                Return Me.decorrenzaField
            End Get
            Set
                Me.decorrenzaField = value
            End Set
        End Property
        
        Public Property TipoCessazione() As Short
            Get
                Return Me.tipoCessazioneField
            End Get
            Set
                Me.tipoCessazioneField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Top of a three-level tree: each Azienda holds EnteAppartenenza entries, and each of those
    ''' holds Periodo entries. Every level has its own EsitoVerificaTrasmissibilita and
    ''' MotivoNonTrasmissibilita members, so an outcome and its text can sit at company, membership
    ''' or period level. An array of these is index 1 of
    ''' VerificaAnagraficaExINPDAPCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/")>  _
    Public Class Azienda
        
        Private annoMeseDenunciaField As String
        
        Private cFAziendaField As String
        
        Private pRGAZIENDAField As String
        
        Private esitoVerificaTrasmissibilitaField As AziendaEsitoVerificaTrasmissibilita
        
        Private motivoNonTrasmissibilitaField As String
        
        Private enteAppartenenzaField() As AziendaEnteAppartenenza
        
        ''' <summary>
        ''' gYearMonth keeps the value as text in year-month form with no day, for example
        ''' "2013-04". The property is a String, so the serializer writes the text as given instead
        ''' of formatting a Date.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="gYearMonth")>  _
        Public Property AnnoMeseDenuncia() As String
            Get
                Return Me.annoMeseDenunciaField
            End Get
            Set
                Me.annoMeseDenunciaField = value
            End Set
        End Property
        
        Public Property CFAzienda() As String
            Get
                Return Me.cFAziendaField
            End Get
            Set
                Me.cFAziendaField = value
            End Set
        End Property
        
        Public Property PRGAZIENDA() As String
            Get
                Return Me.pRGAZIENDAField
            End Get
            Set
                Me.pRGAZIENDAField = value
            End Set
        End Property
        
        Public Property EsitoVerificaTrasmissibilita() As AziendaEsitoVerificaTrasmissibilita
            Get
                Return Me.esitoVerificaTrasmissibilitaField
            End Get
            Set
                Me.esitoVerificaTrasmissibilitaField = value
            End Set
        End Property
        
        Public Property MotivoNonTrasmissibilita() As String
            Get
                Return Me.motivoNonTrasmissibilitaField
            End Get
            Set
                Me.motivoNonTrasmissibilitaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' There is no wrapper element, so each array entry becomes its own EnteAppartenenza
        ''' element directly inside Azienda. On reading, entries are collected in document order.
        ''' The array can be Nothing when none occur, so check before iterating.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("EnteAppartenenza")>  _
        Public Property EnteAppartenenza() As AziendaEnteAppartenenza()
            Get
                Return Me.enteAppartenenzaField
            End Get
            Set
                Me.enteAppartenenzaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' AnonymousType maps this class to a type declared inline in the schema rather than a named
    ''' schema type, so it appears only nested under Azienda. It repeats CFAzienda, PRGAZIENDA and
    ''' MotivoNonTrasmissibilita, so each membership carries its own identifiers and text apart from
    ''' the parent's.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/")>  _
    Public Class AziendaEnteAppartenenza
        
        Private cFAziendaField As String
        
        Private pRGAZIENDAField As String
        
        Private motivoNonTrasmissibilitaField As String
        
        Private periodoField() As AziendaEnteAppartenenzaPeriodo
        
        Public Property CFAzienda() As String
            Get
                Return Me.cFAziendaField
            End Get
            Set
                Me.cFAziendaField = value
            End Set
        End Property
        
        Public Property PRGAZIENDA() As String
            Get
                Return Me.pRGAZIENDAField
            End Get
            Set
                Me.pRGAZIENDAField = value
            End Set
        End Property
        
        Public Property MotivoNonTrasmissibilita() As String
            Get
                Return Me.motivoNonTrasmissibilitaField
            End Get
            Set
                Me.motivoNonTrasmissibilitaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same flattened-array rule as EnteAppartenenza: each entry is a separate Periodo element,
        ''' document order is kept, and the array can be Nothing when no Periodo element is present.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Periodo")>  _
        Public Property Periodo() As AziendaEnteAppartenenzaPeriodo()
            Get
                Return Me.periodoField
            End Get
            Set
                Me.periodoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One date range inside a membership, with its own outcome and text. Its two dates use
    ''' different XML settings from the other date-typed members in this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://dto.ws.web.servaldma.inpdap.it/servaldma/")>  _
    Public Class AziendaEnteAppartenenzaPeriodo
        
        Private giornoInizioField As Date
        
        Private giornoFineField As Date
        
        Private esitoVerificaTrasmissibilitaField As AziendaEnteAppartenenzaPeriodoEsitoVerificaTrasmissibilita
        
        Private motivoNonTrasmissibilitaField As String
        
        ''' <summary>
        ''' DataType date writes only the calendar day as yyyy-MM-dd, so any time of day is dropped.
        ''' For example, 15 March 2012 at 10:30 is written as 2012-03-15. Unqualified writes the
        ''' element without a namespace, unlike the sibling elements, which take the type's
        ''' namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property GiornoInizio() As Date
            Get
                Return Me.giornoInizioField
            End Get
            Set
                Me.giornoInizioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same date-only, unqualified handling as GiornoInizio. Nothing here checks that the end
        ''' falls on or after the start.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")>  _
        Public Property GiornoFine() As Date
            Get
                Return Me.giornoFineField
            End Get
            Set
                Me.giornoFineField = value
            End Set
        End Property
        
        Public Property EsitoVerificaTrasmissibilita() As AziendaEnteAppartenenzaPeriodoEsitoVerificaTrasmissibilita
            Get
                Return Me.esitoVerificaTrasmissibilitaField
            End Get
            Set
                Me.esitoVerificaTrasmissibilitaField = value
            End Set
        End Property
        
        Public Property MotivoNonTrasmissibilita() As String
            Get
                Return Me.motivoNonTrasmissibilitaField
            End Get
            Set
                Me.motivoNonTrasmissibilitaField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wider form of CarContrUniEMens that adds SedeCompetente, DataCessazione and RaccUL. It is a
    ''' separate class, not a subclass, so the two cannot stand in for each other and code handling
    ''' both must treat them as distinct types. It appears at index 0 of the CarContrAziendaHostNew
    ''' and CarContrAziendaNew completion args.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class CarContrUniEMensNew
        
        Private matricolaField As String
        
        Private cSCField As String
        
        Private stringaCAField As String
        
        Private iSTATField As String
        
        Private sedeZonaleField As String
        
        Private sedeCompetenteField As String
        
        Private tipoAccentramentoField As String
        
        Private decorrenzaField As Date
        
        ''' <summary>
        ''' Same Short range and default of 0 as TipoCessazione in CarContrUniEMens.
        ''' </summary>
        Private tipoCessazioneField As Short
        
        ''' <summary>
        ''' Unlike Decorrenza, this date is kept as a String. The serializer passes its text through
        ''' unchanged, and an absent element leaves Nothing rather than a default Date.
        ''' </summary>
        Private dataCessazioneField As String
        
        Private raccULField As String
        
        Public Property Matricola() As String
            Get
                Return Me.matricolaField
            End Get
            Set
                Me.matricolaField = value
            End Set
        End Property
        
        Public Property CSC() As String
            Get
                Return Me.cSCField
            End Get
            Set
                Me.cSCField = value
            End Set
        End Property
        
        Public Property StringaCA() As String
            Get
                Return Me.stringaCAField
            End Get
            Set
                Me.stringaCAField = value
            End Set
        End Property
        
        Public Property ISTAT() As String
            Get
                Return Me.iSTATField
            End Get
            Set
                Me.iSTATField = value
            End Set
        End Property
        
        Public Property SedeZonale() As String
            Get
                Return Me.sedeZonaleField
            End Get
            Set
                Me.sedeZonaleField = value
            End Set
        End Property
        
        Public Property SedeCompetente() As String
            Get
                Return Me.sedeCompetenteField
            End Get
            Set
                Me.sedeCompetenteField = value
            End Set
        End Property
        
        Public Property TipoAccentramento() As String
            Get
                Return Me.tipoAccentramentoField
            End Get
            Set
                Me.tipoAccentramentoField = value
            End Set
        End Property
        
        Public Property Decorrenza() As Date
            Get
                Return Me.decorrenzaField
            End Get
            Set
                Me.decorrenzaField = value
            End Set
        End Property
        
        Public Property TipoCessazione() As Short
            Get
                Return Me.tipoCessazioneField
            End Get
            Set
                Me.tipoCessazioneField = value
            End Set
        End Property
        
        Public Property DataCessazione() As String
            Get
                Return Me.dataCessazioneField
            End Get
            Set
                Me.dataCessazioneField = value
            End Set
        End Property
        
        Public Property RaccUL() As String
            Get
                Return Me.raccULField
            End Get
            Set
                Me.raccULField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of the verification call: an Esito code carried as an XML attribute, plus zero or
    ''' more RigaErrore rows. It is index 0 of VerificaAnagraficaExINPDAPCompletedEventArgs.
    ''' AnonymousType with no namespace ties it to an inline schema type under the response element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
    Public Class VerificaAnagraficaExINPDAPResult
        
        Private rigaErroreField() As VerificaAnagraficaExINPDAPResultRigaErrore
        
        Private esitoField As String
        
        ''' <summary>
        ''' Each row is a sibling RigaErrore element with no wrapper. The array can be Nothing when
        ''' no rows are present, so test for Nothing before reading its length.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("RigaErrore")>  _
        Public Property RigaErrore() As VerificaAnagraficaExINPDAPResultRigaErrore()
            Get
                Return Me.rigaErroreField
            End Get
            Set
                Me.rigaErroreField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlAttribute puts Esito on the element itself rather than in a child element. xs:integer
        ''' has no size limit, so it is kept as a String. For example, the text "0" stays the string
        ''' "0", and any numeric comparison needs an explicit conversion by the caller.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
        Public Property Esito() As String
            Get
                Return Me.esitoField
            End Get
            Set
                Me.esitoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One error row. The integer-typed elements are held as Strings for the same unbounded-integer
    ''' reason as Esito. The _DICH and _APP suffixes give two separate pairs of CFAzienda and
    ''' PRGAZIENDA values in the same row. The two dates are optional through their Specified flags.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.6411"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
    Public Class VerificaAnagraficaExINPDAPResultRigaErrore
        
        Private idRigaField As String
        
        Private annoField As String
        
        Private meseField As String
        
        Private cFAzienda_DICHField As String
        
        Private pRGAZIENDA_DICHField As String
        
        Private cFAzienda_APPField As String
        
        Private pRGAZIENDA_APPField As String
        
        Private dataInizioField As Date
        
        ''' <summary>
        ''' Flag paired with DataInizio by the serializer's XxxSpecified naming rule. DataInizio is
        ''' written only when the flag is True, and the flag is set True when the element is read. A
        ''' date assigned with the flag left False is left out of the XML, and a False flag after
        ''' reading means DataInizio holds only the Date default.
        ''' </summary>
        Private dataInizioFieldSpecified As Boolean
        
        Private dataFineField As Date
        
        ''' <summary>
        ''' Same pairing rule as dataInizioFieldSpecified, applied to DataFine.
        ''' </summary>
        Private dataFineFieldSpecified As Boolean
        
        Private motivoErroreField As String
        
        ''' <summary>
        ''' xs:integer kept as text, so a value such as "12" round-trips exactly, with no range
        ''' limit and no parsing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property IdRiga() As String
            Get
                Return Me.idRigaField
            End Get
            Set
                Me.idRigaField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property Anno() As String
            Get
                Return Me.annoField
            End Get
            Set
                Me.annoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="integer")>  _
        Public Property Mese() As String
            Get
                Return Me.meseField
            End Get
            Set
                Me.meseField = value
            End Set
        End Property
        
        Public Property CFAzienda_DICH() As String
            Get
                Return Me.cFAzienda_DICHField
            End Get
            Set
                Me.cFAzienda_DICHField = value
            End Set
        End Property
        
        Public Property PRGAZIENDA_DICH() As String
            Get
                Return Me.pRGAZIENDA_DICHField
            End Get
            Set
                Me.pRGAZIENDA_DICHField = value
            End Set
        End Property
        
        Public Property CFAzienda_APP() As String
            Get
                Return Me.cFAzienda_APPField
            End Get
            Set
                Me.cFAzienda_APPField = value
            End Set
        End Property
        
        Public Property PRGAZIENDA_APP() As String
            Get
                Return Me.pRGAZIENDA_APPField
            End Get
            Set
                Me.pRGAZIENDA_APPField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property DataInizio() As Date
            Get
                Return Me.dataInizioField
            End Get
            Set
                Me.dataInizioField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer finds it only by its
        ''' name, DataInizio followed by Specified, so renaming either property breaks the pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataInizioSpecified() As Boolean
            Get
                Return Me.dataInizioFieldSpecified
            End Get
            Set
                Me.dataInizioFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>  _
        Public Property DataFine() As Date
            Get
                Return Me.dataFineField
            End Get
            Set
                Me.dataFineField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same name-based pairing as DataInizioSpecified. Set it True whenever DataFine should be
        ''' sent.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property DataFineSpecified() As Boolean
            Get
                Return Me.dataFineFieldSpecified
            End Get
            Set
                Me.dataFineFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Free text for the row. It is a plain String with no schema type, so it is passed through
        ''' as received.
        ''' </summary>
        Public Property MotivoErrore() As String
            Get
                Return Me.motivoErroreField
            End Get
            Set
                Me.motivoErroreField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for the async CarContrAziendaHost call. The results array holds the decoded
    ''' return values in order, and the base class holds the error, the cancellation flag and the
    ''' user state. The constructor is Friend, so only code in this assembly creates instances.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendaHostCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array passed to the constructor is kept by reference, not copied. Every accessor
        ''' reads from this same array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CarContrUniEMens
            Get
                ' RaiseExceptionIfNecessary throws when the call was cancelled, or wraps the
                ' stored error in a TargetInvocationException. Handlers should test Error and
                ' Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' CType is checked at run time: an element of another type throws
                ' InvalidCastException, and Nothing at index 0 comes back as Nothing.
                Return CType(Me.results(0),CarContrUniEMens)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same pattern as CarContrAziendaHostCompletedEventArgs, with index 0 cast to the wider
    ''' CarContrUniEMensNew record.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendaHostNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CarContrUniEMensNew
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CarContrUniEMensNew)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args with three outputs: index 0 is the verification result, index 1 the Azienda
    ''' array and index 2 the validation error text. The results array needs at least three entries,
    ''' or the second and third accessors throw IndexOutOfRangeException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class VerificaAnagraficaExINPDAPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As VerificaAnagraficaExINPDAPResult
            Get
                ' Each accessor repeats the error check on every read and caches nothing. After a
                ' failure, each of the three properties throws on its own.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),VerificaAnagraficaExINPDAPResult)
            End Get
        End Property
        
        Public ReadOnly Property aziende() As Azienda()
            Get
                Me.RaiseExceptionIfNecessary
                ' The whole array at index 1 is cast to Azienda(). Its entries are not copied, so
                ' changes made through the returned array are seen by later reads of this
                ' property.
                Return CType(Me.results(1),Azienda())
            End Get
        End Property
        
        Public ReadOnly Property descrizioneErroreValidazione() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 2 is cast to String. Nothing passes through unchanged, so check it before
                ' calling string members.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as CarContrAziendaHostCompletedEventArgs: the CarContrAzienda call also yields a
    ''' CarContrUniEMens record at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CarContrUniEMens
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CarContrUniEMens)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Counterpart of CarContrAziendaHostNewCompletedEventArgs for the CarContrAziendaNew call,
    ''' returning the wider record at index 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendaNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CarContrUniEMensNew
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CarContrUniEMensNew)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The DDisplay call returns a plain String at index 0. The check for error and cancellation
    ''' still runs before the cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DDisplayCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Index 0 holds an untyped DataSet. No class here describes its tables or columns, so callers
    ''' must know the names to read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the CarContrAziendeNew call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendeNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the CarContrAziendeHost call. Reading Result after a
    ''' failure throws rather than returning Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendeHostCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the CarContrPosSportSpett call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrPosSportSpettCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the CarContrAziendeHostNew call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrAziendeHostNewCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the CarContrPosDMAG call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CarContrPosDMAGCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the ListaUnitaOperative call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ListaUnitaOperativeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same DataSet-at-index-0 pattern for the ListaUnitaOperativeHost call. As with every class
    ''' above, the results array is shared by reference and read again on each access.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.6387"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ListaUnitaOperativeHostCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
End Namespace
