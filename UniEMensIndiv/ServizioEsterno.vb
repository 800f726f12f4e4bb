Imports System.Xml.Serialization

''' <summary>
''' Ambiente di esecuzione del servizio esterno
''' </summary>
Public Enum ModalitaEsecuzioneEnum
    ''' <summary>
    ''' utilizza le funzionalità di validazione
    ''' </summary>
    Validazione = 0
    ''' <summary>
    ''' simula le funzionalità di produzione
    ''' </summary>
    Prova = 1
End Enum

''' <summary>
''' XmlSerializer writes these values by name, so renaming SQL or DB2 changes the wire value. The
''' numbers stay local.
''' </summary>
<System.Serializable(), _
 System.CodeDom.Compiler.GeneratedCodeAttribute("svcutil", "3.0.4506.2152"), _
 XmlType([Namespace]:="http://schemas.datacontract.org/2004/07/WCF_Uniemens.Entities")> _
Public Enum Source
    SQL = 0
    DB2 = 1
End Enum
