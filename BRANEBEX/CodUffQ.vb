''' <summary>
''' Hold two read-only records. CodUffQB carries a code, four numeric-looking values stored as
''' strings, a description, help text, Dal and Al dates and a composite-code flag. CodUffQD keeps
''' only the code, description, help text and the two dates. The constructors fill every value, and
''' the getter-only properties keep them fixed afterwards. The exceptions are CodUffQB's
''' TempoUnitarioMax, TempoUnitarioMin and TipoTempo, which the constructor never takes and callers
''' must assign separately.
''' </summary>
Public Class CodUffQB

    Private mvarCodice As String 'local copy
    Private mvarCodiceComposto As Boolean
    ''' <summary>
    ''' The count, day, pay and amount values are kept exactly as passed. Nothing here parses or
    ''' validates them.
    ''' </summary>
    Private mvarNumDipendenti As String
    Private mvarNumGiornate As String
    Private mvarRetribuzioni As String
    Private mvarSommaADebito As String
    Private mvarDescrizione As String
    Private mvarDal As Date
    Private mvarAl As Date
    ''' <summary>
    ''' This is stored as Long but exposed as Integer. The only writer is the Integer setter, so the
    ''' value always fits on read. It stays 0 until assigned, because the constructor leaves it
    ''' alone.
    ''' </summary>
    Private mvarTempUnMax As Long ' local copy
    Private mvarTempUnMin As Long ' local copy
    ''' <summary>
    ''' This is Nothing until TipoTempo is assigned, since the constructor does not set it.
    ''' </summary>
    Private mvarTipoTempo As String 'local copy
    Private mvarTestoAiuto As String

    Public ReadOnly Property CodiceComposto() As Boolean
        Get
            CodiceComposto = mvarCodiceComposto
        End Get
    End Property

    Public ReadOnly Property Codice() As String
        Get
            Codice = mvarCodice
        End Get
    End Property

    Public ReadOnly Property NumDipendenti() As String
        Get
            NumDipendenti = mvarNumDipendenti
        End Get
    End Property

    Public ReadOnly Property NumGiornate() As String
        Get
            NumGiornate = mvarNumGiornate
        End Get
    End Property

    Public ReadOnly Property Retribuzioni() As String
        Get
            Retribuzioni = mvarRetribuzioni
        End Get
    End Property

    Public ReadOnly Property SommaADebito() As String
        Get
            SommaADebito = mvarSommaADebito
        End Get
    End Property

    Public ReadOnly Property Descrizione() As String
        Get
            Descrizione = mvarDescrizione
        End Get
    End Property

    Public ReadOnly Property Dal() As Date
        Get
            Dal = mvarDal
        End Get
    End Property

    Public ReadOnly Property Al() As Date
        Get
            Al = mvarAl
        End Get
    End Property

    Public Property TempoUnitarioMax() As Integer
        Get
            TempoUnitarioMax = mvarTempUnMax
        End Get

        Set(ByVal Value As Integer)
            mvarTempUnMax = Value
        End Set
    End Property

    Public Property TempoUnitarioMin() As Integer
        Get
            TempoUnitarioMin = mvarTempUnMin
        End Get

        Set(ByVal Value As Integer)
            mvarTempUnMin = Value
        End Set
    End Property

    Public Property TipoTempo() As String
        Get
            TipoTempo = mvarTipoTempo
        End Get
        Set(ByVal Value As String)
            mvarTipoTempo = Value
        End Set
    End Property

    Public ReadOnly Property TestoAiuto() As String
        Get
            TestoAiuto = mvarTestoAiuto
        End Get
    End Property

    ''' <summary>
    ''' The argument order differs from the field order: help text comes before the two dates, and
    ''' the composite flag is last. Positional callers must follow this signature exactly.
    ''' </summary>
    Public Sub New(ByVal sCodice As String, ByVal sNumDipendenti As String, _
    ByVal sNumGiornate As String, ByVal sRetribuzioni As String, _
    ByVal sSommaADebito As String, ByVal sDescrizione As String, _
    ByVal sTestoAiuto As String, _
    ByVal dDal As Date, ByVal dAl As Date, ByVal bCodiceComposto As Boolean)
        mvarCodice = sCodice
        mvarNumDipendenti = sNumDipendenti
        mvarNumGiornate = sNumGiornate
        mvarRetribuzioni = sRetribuzioni
        mvarSommaADebito = sSommaADebito
        mvarDescrizione = sDescrizione
        mvarTestoAiuto = sTestoAiuto
        mvarDal = dDal
        mvarAl = dAl
        mvarCodiceComposto = bCodiceComposto

    End Sub

End Class
''' <summary>
''' This is a slimmer counterpart of CodUffQB, with no numeric values, time settings or composite
''' flag. All five values are fixed at construction.
''' </summary>
Public Class CodUffQD

    Private mvarCodice As String
    Private mvarDescrizione As String
    Private mvarDal As Date
    Private mvarAl As Date
    Private mvarTestoAiuto As String

    Public ReadOnly Property Codice() As String
        Get
            Codice = mvarCodice
        End Get
    End Property
    Public ReadOnly Property Descrizione() As String
        Get
            Descrizione = mvarDescrizione
        End Get
    End Property
    Public ReadOnly Property Dal() As Date
        Get
            Dal = mvarDal
        End Get
    End Property
    Public ReadOnly Property Al() As Date
        Get
            Al = mvarAl
        End Get
    End Property

    Public ReadOnly Property TestoAiuto() As String
        Get
            TestoAiuto = mvarTestoAiuto
        End Get
    End Property

    ''' <summary>
    ''' Here the dates come right after the code and before the description and help text, which is
    ''' unlike CodUffQB's order.
    ''' </summary>
    Public Sub New(ByVal sCodice As String, ByVal dDal As Date, ByVal dAl As Date, ByVal sDescrizione As String, _
    ByVal sTestoAiuto As String)
        mvarCodice = sCodice
        mvarDescrizione = sDescrizione
        mvarTestoAiuto = sTestoAiuto
        mvarDal = dDal
        mvarAl = dAl

    End Sub
End Class
