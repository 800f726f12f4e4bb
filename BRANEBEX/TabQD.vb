' Loads the QD table from QuadroD.xml in the application folder and resolves a code into a
' CodUffQD object for a date range. It follows the direct lookup of TabQB using a single table,
' with no composed codes and no unit-time calculation.
Imports System.Data.OleDb
Imports System.Xml
Imports System.IO

Public Class TabQD
    Implements IDisposable

#Region "global dichiarations"
    Private DS_QD As DataSet
    Private Tab_QD As DataTable

    'definizione dei campi della tab INPS
    Const FLD_TABDMQD_Codice As String = "codice"
    Const FLD_TABDMQD_Dal As String = "dal"
    Const FLD_TABDMQD_Al As String = "al"
    Const FLD_TABDMQD_Descr As String = "Descr"
    Const FLD_TABDMQD_Aiuto As String = "txt"
#End Region

#Region "Costruttore"
    Sub New()
        Dim bRes As Boolean = CaricaDataset()
    End Sub
#End Region

#Region "fase di inizializzazione della classe"
    ''' <summary>
    ''' Returns True only when QD has rows. A missing file or table is swallowed, returns False and
    ''' leaves Tab_QD as Nothing.
    ''' </summary>
    Private Function CaricaDataset() As Boolean
        Try
            Dim cSql As String = ""
            Dim cFileXml As String = ""
            'crea il nome del file xml
            cFileXml = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Controlli\XML\QuadroD.xml")
            DS_QD = New DataSet()
            DS_QD.ReadXml(cFileXml, XmlReadMode.ReadSchema)

            If DS_QD.Tables("QD").Rows.Count > 0 Then
                Tab_QD = DS_QD.Tables("QD")
                CaricaDataset = True
            End If
        Catch ex As Exception
            CaricaDataset = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Uppercases the code and fills in the period as TabQB does: a missing start date means today,
    ''' and a missing end date means the start date. Only the first row passing the code and date
    ''' filter is used. Nothing is returned when no row matches, when the table is empty, or on any
    ''' exception, including the one raised when Tab_QD was never loaded.
    ''' </summary>
    Public Function CodUffQD(ByVal sQD As String, Optional ByVal dDal As DateTime = #12/31/1899#, Optional ByVal dAl As DateTime = #12/31/9999#) As CodUffQD
        Dim cSql As String = ""
        Dim cFiltro As String = ""
        Dim dvQD As DataView
        Dim sCodice As String = ""
        Dim dDalQD, dAlQD As DateTime
        Dim sDescr As String = ""
        Dim sAltraInfo As String = ""
        Dim sPeriodoIndet As String = ""
        Dim sBloccaEntrambe As String = ""

        Dim objCodUffQD As CodUffQD

        sQD = sQD.ToUpper
        If dDal = #12/31/1899# Then
            dDal = Date.Now.Date
        End If
        If dAl = #12/31/9999# Then
            dAl = dDal
        End If
        Try
            If Tab_QD.Rows.Count > 0 Then
                cFiltro = "Codice = '" & sQD & "'"
                cFiltro = cFiltro & " and dAl <= '" & dDal & "'"
                cFiltro = cFiltro & " and Al >= '" & dAl & "'"
                dvQD = New DataView(Tab_QD)
                dvQD.RowFilter = cFiltro
                If dvQD.Count > 0 Then
                    Dim row As DataRowView = dvQD(0)
                    sCodice = row.Item(FLD_TABDMQD_Codice).ToString()
                    sDescr = row.Item(FLD_TABDMQD_Descr).ToString()
                    sAltraInfo = row.Item(FLD_TABDMQD_Aiuto).ToString()
                    dDalQD = CDate(row.Item(FLD_TABDMQD_Dal))
                    dAlQD = CDate(row.Item(FLD_TABDMQD_Al))
                    row = Nothing
                    ' The constructor here takes the two dates before the description and help
                    ' text.
                    objCodUffQD = New CodUffQD(sCodice, dDalQD, dAlQD, sDescr, sAltraInfo)
                End If
            End If

            Return objCodUffQD
        Catch ex As Exception
            CodUffQD = Nothing
        Finally
            If Not dvQD Is Nothing Then
                dvQD.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Releases the table and then the dataset that contains it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Tab_QD Is Nothing Then
            Tab_QD.Dispose()
        End If
        If Not DS_QD Is Nothing Then
            DS_QD.Dispose()
        End If
        GC.SuppressFinalize(Me)
    End Sub


End Class
