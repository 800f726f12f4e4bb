' Answers the service operations from XML files under Dati and from folders under Collezioni
' beside the exe, loading them again on every call, so edited data take effect without a restart.
' Each lookup takes the first element whose key matches and whose Dal..Al months, compared through
' Mese and Valido, contain the requested month. GetControlli zips a collection with its files in
' ordinal order and returns the zip's MD5. When the client sends that MD5 back and the files are
' unchanged, the answer is OK_UpToDate and no data travel.
Imports System.IO
Imports System.Security.Cryptography
Imports System.ServiceModel
Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports UniEMensIndiv.WS_CC

''' <summary>
''' The contribution-data service stand-in: answers the operations of phase 2 and GetControlli
''' from its own data files, read again at every call. Dati\Posizioni.xml (positions by
''' Matricola and period), Dati\EntiPubblici.xml (public employers by codice fiscale and period),
''' Dati\SportSpett.xml (sport/entertainment groups), Dati\DMAG.xml (farms by CIDA) and
''' Collezioni\&lt;name&gt;\ (control-file collections). A key it does not hold gets the error
''' outcome of its operation; the operations the program does not call answer with a fault.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerCall, IncludeExceptionDetailInFaults:=True)>
Public Class ServizioCaratteristicheContributive
    Implements ICaratteristicheContributive

    ''' <summary>Folder holding Dati and Collezioni: the base folder, where the build copies them.</summary>
    Public Shared ReadOnly Property CartellaDati As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Private Shared Function Dati(ByVal nomeFile As String) As XElement
        Return XElement.Load(Path.Combine(CartellaDati, "Dati", nomeFile))
    End Function

    ''' <summary>yyyyMM from any date-like text (2005-03, 200503, 20050301).</summary>
    Private Shared Function Mese(ByVal periodo As String) As Integer
        Dim cifre As String = New String(periodo.Where(Function(c) Char.IsDigit(c)).ToArray())
        Return Integer.Parse(cifre.Substring(0, 6))
    End Function

    ''' <summary>True when the element's Dal..Al (yyyyMM, Al optional) holds the month.</summary>
    Private Shared Function Valido(ByVal e As XElement, ByVal meseRichiesto As Integer) As Boolean
        Dim al As String = CStr(e.Attribute("Al"))
        Return Mese(CStr(e.Attribute("Dal"))) <= meseRichiesto AndAlso (String.IsNullOrEmpty(al) OrElse meseRichiesto <= Mese(al))
    End Function

    Private Shared Function Testo(ByVal e As XElement, ByVal nome As String) As String
        Dim x As XElement = e.Element(nome)
        Return If(x Is Nothing, String.Empty, x.Value)
    End Function

    Public Function GetCaratteristicheContributive2(ByVal request As GetCaratteristicheContributiveRequest2) As GetCaratteristicheContributiveResponse2 Implements ICaratteristicheContributive.GetCaratteristicheContributive2
        Dim posizioni As XElement = Dati("Posizioni.xml")
        Dim risultati As New List(Of CaratteristicheContributiveResult2)
        For Each richiesta As CaratteristicheContributiveData2 In If(request.DataList, New CaratteristicheContributiveData2() {})
            Dim meseRichiesto As Integer = richiesta.PeriodoCompetenzaInizio \ 100
            Dim r As New CaratteristicheContributiveResult2 With {.Matricola = richiesta.Matricola, .PeriodoCompetenzaInizio = richiesta.PeriodoCompetenzaInizio}
            Dim p As XElement = posizioni.Elements("Posizione").FirstOrDefault(Function(x) CStr(x.Attribute("Matricola")) = richiesta.Matricola AndAlso Valido(x, meseRichiesto))
            If p Is Nothing Then
                r.Esito = 1
                r.Messaggio = String.Format("Posizione {0} non presente negli archivi per il periodo {1}", richiesta.Matricola, meseRichiesto)
            Else
                r.Esito = 0
                r.Messaggio = String.Empty
                r.CSC = Testo(p, "CSC")
                r.StringaCA = Testo(p, "StringaCA")
                r.SedeCompetente = Testo(p, "SedeCompetente")
                r.UnitaOperative = Testo(p, "UnitaOperative")
                r.CodiceFiscaleAzienda = Testo(p, "CodiceFiscaleAzienda")
                r.DataInizioAttivita = Testo(p, "DataInizioAttivita")
                r.DataPrelievoCarContrPC = DateTime.Today.ToString("yyyy-MM-dd")
                r.DataVariazioneStato = Testo(p, "DataVariazioneStato")
                r.CodiceStato = Testo(p, "CodiceStato")
                r.UnitaProduttive = Testo(p, "UnitaProduttive")
                Dim sospensioni = p.Elements("Sospensione").Select(Function(s) New PeriodoSospensione With {
                    .DataInizioInterruzione = Date.Parse(CStr(s.Attribute("Inizio"))), .CodiceStatoIniziale = CStr(s.Attribute("StatoIniziale")),
                    .DataFineInterruzione = Date.Parse(CStr(s.Attribute("Fine"))), .CodiceStatoFinale = CStr(s.Attribute("StatoFinale"))}).ToArray()
                r.PresenzaSospensioni = sospensioni.Length > 0
                If request.RichiestaDettaglioSospensioni Then r.DettaglioSospensioni = sospensioni
            End If
            risultati.Add(r)
        Next
        Return New GetCaratteristicheContributiveResponse2 With {.DataList = risultati.ToArray()}
    End Function

    Private Shared Function CarContPub(ByVal ente As XElement) As o_car_cont_pub
        Dim codice As New o_cod_ente With {
            .tipoEnte = Testo(ente, "TipoEnte"), .idNaturaGiuridica = CInt("0" & Testo(ente, "IdNaturaGiuridica")), .ancngCodClass = Testo(ente, "AncngCodClass"),
            .descNaturaGiuridica = Testo(ente, "DescNaturaGiuridica"), .descClassificazione = Testo(ente, "DescClassificazione")}
        codice.controlli = ente.Elements("Controllo").Select(Function(c) New o_controllo With {
            .tipoControllo = CStr(c.Attribute("Tipo")), .descTipoControllo = CStr(c.Attribute("Descrizione")),
            .attrs = c.Elements("Attr").Select(Function(a) New o_attr With {
                .attributo = CStr(a.Attribute("Attributo")), .codice = CStr(a.Attribute("Codice")),
                .dataInizio = If(a.Attribute("DataInizio") Is Nothing, CType(Nothing, Date?), Date.Parse(CStr(a.Attribute("DataInizio")))),
                .dataFine = If(a.Attribute("DataFine") Is Nothing, CType(Nothing, Date?), Date.Parse(CStr(a.Attribute("DataFine"))))}).ToArray()}).ToArray()
        Return New o_car_cont_pub With {.dataSistema = DateTime.Today, .codiceEnte = codice}
    End Function

    ''' <summary>
    ''' Esito "0" when every declaring employer and every member body is known for its month,
    ''' else "2" with one CCRigaErrore per unknown one (the data of the known ones still travel).
    ''' </summary>
    Public Function GetCaratteristicheContributivePosPA(ByVal input As CCPubblicoRequest) As CCPubblicoResponse Implements ICaratteristicheContributive.GetCaratteristicheContributivePosPA
        Dim enti As XElement = Dati("EntiPubblici.xml")
        Dim aziende As New List(Of o_azienda)
        Dim errori As New List(Of CCRigaErrore)
        For Each az As AziendaInput In If(input.DataList, New AziendaInput() {})
            Dim meseRichiesto As Integer = Mese(az.AnnoMeseDenuncia)
            Dim trova = Function(cf As String) enti.Elements("Ente").FirstOrDefault(Function(x) CStr(x.Attribute("CodiceFiscale")) = cf AndAlso Valido(x, meseRichiesto))
            Dim errore = Function(cfApp As String, prgApp As String, motivo As String) New CCRigaErrore With {
                .IdRiga = errori.Count + 1, .Anno = az.AnnoMeseDenuncia.Substring(0, 4), .Mese = az.AnnoMeseDenuncia.Substring(4, 2),
                .CFAzienda_DICH = az.CodFiscEnteDich, .PRGAZIENDA_DICH = az.CodInpdapEnteDich, .CFAzienda_APP = cfApp, .PRGAZIENDA_APP = prgApp, .MotivoErrore = motivo}
            Dim dich As XElement = trova(az.CodFiscEnteDich)
            If dich Is Nothing Then
                errori.Add(errore(Nothing, Nothing, String.Format("Ente dichiarante {0} non presente negli archivi per il periodo {1}", az.CodFiscEnteDich, az.AnnoMeseDenuncia)))
                Continue For
            End If
            Dim membri As New List(Of o_ente)
            For Each ente As EnteIput In If(az.Enti, New EnteIput() {})
                Dim e As XElement = trova(ente.CodFiscEnteDich)
                If e Is Nothing Then
                    errori.Add(errore(ente.CodFiscEnteDich, ente.CodInpdapEnteDich, String.Format("Ente {0} non presente negli archivi per il periodo {1}", ente.CodFiscEnteDich, az.AnnoMeseDenuncia)))
                Else
                    membri.Add(New o_ente With {.codFiscEnteDich = ente.CodFiscEnteDich, .codInpdapEnteDich = ente.CodInpdapEnteDich, .esito = 0, .motivo = String.Empty, .carContPub = CarContPub(e)})
                End If
            Next
            aziende.Add(New o_azienda With {.codFiscEnteDich = az.CodFiscEnteDich, .codInpdapEnteDich = az.CodInpdapEnteDich, .annoMeseDenuncia = az.AnnoMeseDenuncia, .carContPub = CarContPub(dich), .enti = membri.ToArray()})
        Next
        Return New CCPubblicoResponse With {.Esito = If(errori.Count = 0, "0", "2"), .Errori = errori.ToArray(), .DataList = aziende.ToArray()}
    End Function

    ''' <summary>
    ''' One PosSportSpet row (CodiceGruppo, NumeroAttivita, Periodo, Denominazione,
    ''' CodiceCategoria) per requested group known for its month; unknown groups get no row.
    ''' </summary>
    Public Function CarContrPosSportSpett(ByVal ds As DataSet) As DataSet Implements ICaratteristicheContributive.CarContrPosSportSpett
        Dim gruppi As XElement = Dati("SportSpett.xml")
        Dim tabella As New DataTable("PosSportSpet")
        For Each colonna As String In New String() {"CodiceGruppo", "NumeroAttivita", "Periodo", "Denominazione", "CodiceCategoria"}
            tabella.Columns.Add(colonna, GetType(String))
        Next
        For Each riga As DataRow In ds.Tables(0).Rows
            Dim codiceGruppo As String = CStr(riga("CodiceGruppo")), numeroAttivita As String = CStr(riga("NumeroAttivita")), periodo As String = CStr(riga("Periodo"))
            Dim g As XElement = gruppi.Elements("Gruppo").FirstOrDefault(Function(x) CStr(x.Attribute("CodiceGruppo")) = codiceGruppo AndAlso CStr(x.Attribute("NumeroAttivita")) = numeroAttivita AndAlso Valido(x, Mese(periodo)))
            If g IsNot Nothing Then tabella.Rows.Add(codiceGruppo, numeroAttivita, periodo, CStr(g.Attribute("Denominazione")), CStr(g.Attribute("CodiceCategoria")))
        Next
        Dim risposta As New DataSet("CarContrPosSportSpett")
        risposta.Tables.Add(tabella)
        Return risposta
    End Function

    ''' <summary>
    ''' One PosDMAGCC row per requested CIDA and month (AnnoMeseDenuncia as yyyyMM): Esito "0"
    ''' with the farm's data, or Esito "1" with MotivoErrore for a CIDA it does not hold.
    ''' </summary>
    Public Function CarContrPosDMAG(ByRef TimeStampRichiesta As Date, ByVal ds As DataSet) As DataSet Implements ICaratteristicheContributive.CarContrPosDMAG
        Dim aziende As XElement = Dati("DMAG.xml")
        Dim colonne As String() = {"CIDA", "AnnoMeseDenuncia", "Esito", "MotivoErrore", "CodiceFiscale", "CodiceISTATAzienda", "CodiceProgressivoAzienda", "TipoDitta1", "TipoDitta2"}
        Dim tabella As New DataTable("PosDMAGCC")
        For Each colonna As String In colonne
            tabella.Columns.Add(colonna, GetType(String))
        Next
        For Each riga As DataRow In ds.Tables(0).Rows
            Dim cida As String = CStr(riga("CIDA")), meseRichiesto As Integer = Mese(CStr(riga("AnnoMeseDenuncia")))
            Dim a As XElement = aziende.Elements("Azienda").FirstOrDefault(Function(x) CStr(x.Attribute("CIDA")) = cida AndAlso Valido(x, meseRichiesto))
            If a Is Nothing Then
                tabella.Rows.Add(cida, meseRichiesto.ToString, "1", String.Format("CIDA {0} non presente negli archivi per il periodo {1}", cida, meseRichiesto), "", "", "", "", "")
            Else
                tabella.Rows.Add(cida, meseRichiesto.ToString, "0", "", CStr(a.Attribute("CodiceFiscale")), CStr(a.Attribute("CodiceISTATAzienda")), CStr(a.Attribute("CodiceProgressivoAzienda")), CStr(a.Attribute("TipoDitta1")), CStr(a.Attribute("TipoDitta2")))
            End If
        Next
        TimeStampRichiesta = DateTime.Now
        Dim risposta As New DataSet("CarContrPosDMAG")
        risposta.Tables.Add(tabella)
        Return risposta
    End Function

    ''' <summary>
    ''' Zips Collezioni\collezione (whole tree, relative paths, entries in name order). The MD5 of
    ''' the zip equal to existingFileCheckSum gives OK_UpToDate; otherwise the zip travels with its
    ''' checksum, size, newest file time and the VersCtrl of the collection's Index.xml. An unknown
    ''' collection gives ERR_Retry.
    ''' </summary>
    Public Function GetControlli(ByVal collezione As String, ByVal existingFileCheckSum As String) As DownloadResponse Implements ICaratteristicheContributive.GetControlli
        Dim risposta As New DownloadResponse
        Dim cartella As String = Path.Combine(CartellaDati, "Collezioni", If(collezione, String.Empty))
        If String.IsNullOrEmpty(collezione) OrElse collezione.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse Not Directory.Exists(cartella) Then
            risposta.Result = DownloadResult.ERR_Retry
            risposta.ErrorMessage = String.Format("Collezione ""{0}"" non disponibile", collezione)
            Return risposta
        End If

        Dim files As String() = Directory.GetFiles(cartella, "*", SearchOption.AllDirectories)
        Array.Sort(files, StringComparer.Ordinal)
        Dim dati As Byte()
        Using ms As New MemoryStream()
            Using zip As New ZipOutputStream(ms)
                For Each f As String In files
                    Dim entry As New ZipEntry(ZipEntry.CleanName(f.Substring(cartella.Length + 1).Replace("\", "/")))
                    entry.DateTime = File.GetLastWriteTime(f)
                    zip.PutNextEntry(entry)
                    Dim contenuto As Byte() = File.ReadAllBytes(f)
                    zip.Write(contenuto, 0, contenuto.Length)
                    zip.CloseEntry()
                Next
            End Using
            dati = ms.ToArray()
        End Using

        Using md5 As MD5 = MD5.Create()
            risposta.FileCheckSum = BitConverter.ToString(md5.ComputeHash(dati)).Replace("-", "")
        End Using
        If String.Equals(risposta.FileCheckSum, existingFileCheckSum, StringComparison.OrdinalIgnoreCase) Then
            risposta.Result = DownloadResult.OK_UpToDate
            Return risposta
        End If

        risposta.Result = DownloadResult.OK_FileDataReturned
        risposta.FileData = dati
        risposta.FileSize = dati.Length
        risposta.Timestamp = If(files.Length = 0, Directory.GetLastWriteTime(cartella), files.Max(Function(f) File.GetLastWriteTime(f)))
        Dim indice As String = Path.Combine(cartella, "Index.xml")
        If File.Exists(indice) Then
            Dim versCtrl As XElement = XElement.Load(indice).Descendants("VersCtrl").FirstOrDefault()
            If versCtrl IsNot Nothing Then risposta.VersCtrl = versCtrl.Value
        End If
        Return risposta
    End Function

    Private Shared Function NonServita(ByVal operazione As String) As FaultException
        Return New FaultException(String.Format("L'operazione {0} non è servita da questo servizio", operazione))
    End Function

    Public Function GetCaratteristicheContributiveList(ByVal request As GetCaratteristicheContributiveRequest) As GetCaratteristicheContributiveResponse Implements ICaratteristicheContributive.GetCaratteristicheContributiveList
        Throw NonServita("GetCaratteristicheContributiveList")
    End Function

    Public Function GetCaratteristicheContributiveSingle(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetCaratteristicheContributiveResponse Implements ICaratteristicheContributive.GetCaratteristicheContributiveSingle
        Throw NonServita("GetCaratteristicheContributiveSingle")
    End Function

    Public Function GetUnitaOperative(ByVal Matricola As String, ByVal AnnoMeseGiorno As Integer, ByVal source As Source) As GetUnitaOperativeResponse Implements ICaratteristicheContributive.GetUnitaOperative
        Throw NonServita("GetUnitaOperative")
    End Function

    Public Function VerificaAnagraficaExINPDAP(ByVal aziende() As Azienda, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult Implements ICaratteristicheContributive.VerificaAnagraficaExINPDAP
        Throw NonServita("VerificaAnagraficaExINPDAP")
    End Function

    Public Function VerificaAnagraficaExINPDAP2(ByVal ricostruzioneCarriera As String, ByVal aziende() As Azienda1, ByVal descrizioneErroreValidazione As String) As VerificaAnagraficaExINPDAPResult Implements ICaratteristicheContributive.VerificaAnagraficaExINPDAP2
        Throw NonServita("VerificaAnagraficaExINPDAP2")
    End Function

    Public Function IntegritaControlli(ByVal request As IntegritaControlliRequest) As IntegritaControlliResponse Implements ICaratteristicheContributive.IntegritaControlli
        Throw NonServita("IntegritaControlli")
    End Function

    Public Function GetComponents(ByRef request As ComponentRequest) As ComponentResponse Implements ICaratteristicheContributive.GetComponents
        Throw NonServita("GetComponents")
    End Function

    Public Function GetNewsAvvisi(ByVal request As NewsAvvisiRequest) As NewsAvvisiResponse Implements ICaratteristicheContributive.GetNewsAvvisi
        Throw NonServita("GetNewsAvvisi")
    End Function

End Class
