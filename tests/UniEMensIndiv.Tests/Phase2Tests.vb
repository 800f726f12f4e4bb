Imports System.Configuration
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports System.Xml
Imports UniEMensIndiv
Imports UniEMensIndiv.ExtServices
Imports Xunit

''' <summary>
''' Phase 2 through the program's own service classes, against the service stand-in
''' (stubs/ServiceStandIn) started in this process at the client's loopback address, with the control
''' files of its Controlli collection.
''' </summary>
<Collection("Programma")>
Public Class Phase2Tests
    Implements IDisposable

    Private ReadOnly host As ServiceHost
    ''' <summary>
    ''' A temporary declaration file shared by all the tests; Denuncia and the EMens test overwrite
    ''' it each time.
    ''' </summary>
    Private ReadOnly input As String

    ''' <summary>
    ''' The address of the program's client endpoint in the tests' configuration (a loopback port
    ''' kept for the tests): the stand-in listens there.
    ''' </summary>
    Private Shared ReadOnly indirizzo As String = CType(ConfigurationManager.GetSection("system.serviceModel/client"), ClientSection).Endpoints(0).Address.ToString()

    Public Sub New()
        host = ServiceStandIn.Program.Avvia(indirizzo)

        ' FilesManager empties Controlli at first use; the stylesheets come from the collection.
        Dim collezione As String = Path.Combine(ServiceStandIn.ServizioCaratteristicheContributive.CartellaDati, "Collezioni", "Controlli")
        For Each f As String In Directory.GetFiles(collezione, "*", SearchOption.AllDirectories)
            ' The relative path is kept: Substring(collezione.Length + 1) drops the collection
            ' folder and its separator, so Controlli\XSLT\x.xslt lands as XSLT\x.xslt under
            ' Folder_ControlliPath, overwriting any earlier copy.
            Dim dest As String = Path.Combine(FilesManager.Folder_ControlliPath, f.Substring(collezione.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            File.Copy(f, dest, True)
        Next
        input = Path.Combine(Path.GetTempPath(), "Phase2Test.xml")
        For Each f As String In New String() {FilesManager.File_CCLOGPath, FilesManager.File_CarContrPath}
            If File.Exists(f) Then File.Delete(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Checked against the state because a test may already have closed the host.
        If host.State = CommunicationState.Opened Then host.Close()
    End Sub

    Private Sub Denuncia(ByVal contenuto As String)
        ' The month 2024-03 and the company code 01234567890 fixed here are what the assertions
        ' expect back, e.g. the row 55012345AB, 2024, 03 and CodiceFiscaleAzienda 01234567890.
        File.WriteAllText(input, "<DenunceMensili><Azienda><AnnoMeseDenuncia>2024-03</AnnoMeseDenuncia><CFAzienda>01234567890</CFAzienda>" & contenuto & "</Azienda></DenunceMensili>")
        FilesManager.File_UNIEMENSInputFilePath = input
        ' The error responses are removed so that an error file read afterwards comes from this
        ' run only.
        For Each f As String In New String() {FilesManager.File_CCErrorResponsePath, FilesManager.File_DMAErrorResponsePath}
            If File.Exists(f) Then File.Delete(f)
        Next
    End Sub

    Private Shared Function Nodo(ByVal file As String, ByVal xpath As String) As String
        Dim doc As New XmlDocument()
        doc.Load(file)
        Dim n As XmlNode = doc.SelectSingleNode(xpath)
        ' Returns Nothing for a missing node, so a wrong path fails the comparison instead of
        ' throwing.
        Return If(n Is Nothing, Nothing, n.InnerText)
    End Function

    <Fact>
    Public Sub PosizioneNota_RiceveCSCeCA()
        Denuncia("<PosContributiva><Matricola>5501234514</Matricola></PosContributiva>")
        Dim uscita As String = FilesManager.File_CCPath

        ' With a single known Matricola the call succeeds, and the merged output carries the CSC
        ' and the second CA element (CA[2] is an XPath position, counted from 1).
        Assert.True(CarContr2.CarContr2Base.Create().CarContrOK(input, uscita))

        Assert.Equal(FilesManager.File_CCPath, uscita)
        Assert.Equal("11301", Nodo(uscita, "//PosContributiva/CaratteristicheContributive/CSC"))
        Assert.Equal("5J", Nodo(uscita, "//PosContributiva/CaratteristicheContributive/CA[2]"))
    End Sub

    <Fact>
    Public Sub EMens_UnaFusioneFallitaLasciaLiberoIlFileDiUscita()
        File.Copy(GestAmbienteTests.Esempio("Esempio_EMens.xml"), input, True)
        FilesManager.File_UNIEMENSInputFilePath = input
        Dim rotto As String = Path.Combine(Path.GetTempPath(), "EMensCC_rotto.xslt")
        ' The XML is truncated, so loading the stylesheet fails partway through the merge.
        File.WriteAllText(rotto, "<xsl:stylesheet")
        Dim foglio As String = Path.Combine(ServiceStandIn.ServizioCaratteristicheContributive.CartellaDati, "Collezioni", "ControlliEMens", "XSLT", "EMensCC.xslt")
        Dim uscita As String = FilesManager.File_CCPath

        ' The first run must throw. The second writes the same uscita with the real stylesheet,
        ' which can only succeed if the failed run did not keep that file open.
        Assert.ThrowsAny(Of Exception)(Function() CarContrEMens2.CarContrEMens2Base.Create(FilesManager.File_CCErrorResponsePath, rotto).CarContrOK(input, uscita))
        ' the next run writes the same output file
        Assert.True(CarContrEMens2.CarContrEMens2Base.Create(FilesManager.File_CCErrorResponsePath, foglio).CarContrOK(input, uscita))
    End Sub

    <Fact>
    Public Sub PosizioneIgnota_FinisceNellElencoDiAzSenzaCC()
        Denuncia("<PosContributiva><Matricola>5501234514</Matricola></PosContributiva><PosContributiva><Matricola>55012345AB</Matricola></PosContributiva>")
        Dim uscita As String = FilesManager.File_CCPath

        Assert.False(CarContr2.CarContr2Base.Create().CarContrOK(input, uscita))

        ' The single row names the unknown Matricola, with AnnoMeseDenuncia split into year and
        ' month; the known position gives no row.
        Dim ds As DataSet = CType(CarContr.CarContrBase.Create().GetDataSetNodiAssenti(FilesManager.File_CCErrorResponsePath), DataSet)
        Dim riga As DataRow = Assert.Single(ds.Tables(0).Rows.Cast(Of DataRow)())
        Assert.Equal(New Object() {"55012345AB", "2024", "03"}, riga.ItemArray)
    End Sub

    <Fact>
    Public Sub ServizioFermo_CCLogDiceIlPerche()
        Denuncia("<PosContributiva><Matricola>5501234514</Matricola></PosContributiva>")
        ' With the host closed, the client call fails. The CCLOG, deleted in the constructor, must
        ' then hold both a readable and a technical description.
        host.Close()
        Dim uscita As String = FilesManager.File_CCPath

        Assert.ThrowsAny(Of Exception)(Function() CarContr2.CarContr2Base.Create().CarContrOK(input, uscita))

        Assert.Contains("Caratteristiche Contributive", Nodo(FilesManager.File_CCLOGPath, "/CCLog/ErrorDescription"))
        Assert.False(String.IsNullOrEmpty(Nodo(FilesManager.File_CCLOGPath, "/CCLog/TechnicalErrorDescription")))
    End Sub

    <Fact>
    Public Sub EnteDiAppartenenzaIgnoto_RigaDiErroreListaPosPA()
        ' There are two EnteAppartenenza: 80012345678 is known and 80099999999 is not. The error
        ' response must carry Esito 2 and exactly one error, for the unknown CF.
        Denuncia("<ListaPosPA><PRGAZIENDA>00001</PRGAZIENDA><EnteAppartenenza><CFAzienda>80012345678</CFAzienda><PRGAZIENDA>00002</PRGAZIENDA></EnteAppartenenza>" &
                 "<EnteAppartenenza><CFAzienda>80099999999</CFAzienda><PRGAZIENDA>00003</PRGAZIENDA></EnteAppartenenza></ListaPosPA>")
        Dim v = VerificaExDMAOracle.VerifierOracleTranslatorBase.Create()

        Assert.False(v.DMAServiceOK(input, FilesManager.File_DMAResponsePath).Esito)

        Dim risposta As WS_CC.CCPubblicoResponse = v.GetDMAResponse(FilesManager.File_DMAErrorResponsePath)
        Assert.Equal("2", risposta.Esito)
        Assert.Equal("80099999999", Assert.Single(risposta.Errori).CFAzienda_APP)
    End Sub

    <Fact>
    Public Sub PosAgri_CIDANotoEIgnoto()
        Denuncia("<PosAgri><CIDA>12345678</CIDA><TipoManodopera>OTD</TipoManodopera></PosAgri><PosAgri><CIDA>99999999</CIDA><TipoManodopera>OTD</TipoManodopera></PosAgri>")
        Dim uscita As String = FilesManager.File_CCDMAGPath
        ' Left at its default, Date.MinValue; the assertion below shows that the call writes the
        ' request time back into it.
        Dim richiesta As Date

        ' The call still returns True with one unknown CIDA. The unknown CIDA gets Esito 1 inside
        ' its own CarContrDMAG, and the known one gets the company's tax code.
        Assert.True(CarContrDMAG.CarContrDMAGBase.Create().DMAGServiceOK(richiesta, input, uscita, FilesManager.File_XSLTUniemensCCDMAGPath))

        Assert.NotEqual(Date.MinValue, richiesta)
        Assert.Equal("01234567890", Nodo(uscita, "//PosAgri[CIDA='12345678']/CarContrDMAG/CodiceFiscaleAzienda"))
        Assert.Equal("1", Nodo(uscita, "//PosAgri[CIDA='99999999']/CarContrDMAG/Esito"))
    End Sub

End Class
