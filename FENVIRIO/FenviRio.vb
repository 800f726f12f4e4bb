' Answers validation, compatibility and calendar queries through two helper objects that the
' constructor creates and keeps in fields. Most methods pass their arguments straight to those
' helpers, and some first turn an AAAA-MM month into the first day of that month. The class's own
' logic loads XML files from folders under the application base directory and uses XPath to find
' the record for a key and a month. It copies selected child values into a new detached container
' element that callers read. Small string helpers convert between AAAA-MM, AAAAMM and numeric date
' forms, and most lookups re-raise errors through the VB Err object.
Imports System.Xml
Imports BRANEBEX

''' <summary>
''' Callers must create an instance with New before calling anything, because the pass-through
''' methods dereference m_GC and m_GS. After Dispose has cleared those fields, the calls that use
''' them raise NullReferenceException.
''' </summary>
Public Class FenviRio
    Implements IDisposable

    ''' <summary>
    ''' Shared by the compatibility checks, the office-code lookups, the CA/CSC checks and
    ''' ValiditaCodice. It is created in New and set to Nothing in Dispose.
    ''' </summary>
    Private m_GC As GestoreControlli
    ''' <summary>
    ''' Shared by every week and day calculation below. It is created in New and set to Nothing in
    ''' Dispose.
    ''' </summary>
    Private m_GS As GestoreSettimane
    Private m_TipoService As Integer = 0

    ''' <summary>
    ''' Validation is delegated to a new Matricola on each call. The result is either the validated
    ''' form or an empty string, so callers test for "" rather than for a Boolean.
    ''' </summary>
    Public Function MatricolaEsatta(ByVal sMatr As String) As String

        Dim objMatr As New Matricola

        If objMatr.MatricolaEsatta(sMatr) Then
            sMatr = objMatr.MatricolaValidata
        Else
            sMatr = ""
        End If


        Return sMatr
    End Function

    ''' <summary>
    ''' A value whose first eight characters are "MATRINPS" skips validation and comes back
    ''' unchanged. Mid on a shorter string returns fewer characters, so short input raises no error
    ''' here. Any other value goes through a new CodiceFisCale and yields its validated form, or ""
    ''' when it is rejected.
    ''' </summary>
    Public Function CodiceFiscaleEsatto(ByVal scodFisc As String) As String
        If Mid(scodFisc, 1, 8) = "MATRINPS" Then
            Return scodFisc
        Else
            Dim obj As New CodiceFisCale
            obj.CodiceFiscale = scodFisc
            If obj.Esatto Then
                Return obj.CodiceFiscaleValidato
            Else
                Return ""
            End If
        End If

    End Function

    '-------------------------------------------------------------
    'GESTORE DEI GIORNI E SETTIMANE
    Public Function GetSettimanabyGiorno(ByVal AnnoMeseGiorno As String) As Integer


        ' The input is read as AAAAMMGG: the last two characters give the day and the first six
        ' the AnnoMese passed on. For example, "20050307" gives day 7 and "200503". A non-numeric
        ' tail makes CInt raise.
        Dim iGG As Integer = CInt(Right(AnnoMeseGiorno, 2))
        Dim AnnoMese As String = Left(AnnoMeseGiorno, 6)

        Return m_GS.GetIdSettimanabyGG(iGG, AnnoMese)

    End Function

    ''' <summary>
    ''' Anno is converted with CInt before the call, so a non-numeric year raises here. Mese
    ''' defaults to 0 and is forwarded as it is.
    ''' </summary>
    Public Function InizioFineSettimana(ByVal IdSettimana As Integer, ByVal Anno As String, Optional ByVal Mese As Integer = 0) As String


        Return m_GS.InizioFineSettimana(IdSettimana, CInt(Anno), Mese)

    End Function

    ''' <summary>
    ''' This method and the week queries after it, through QuanteSettimaneMese, forward their
    ''' arguments unchanged to m_GS. The formats of AnnoMese, Dal and Al are therefore whatever that
    ''' helper expects, and none are checked here.
    ''' </summary>
    Public Function SettimanaMese(ByVal IdSettimana As Integer, ByVal AnnoMese As String) As Boolean


        Return m_GS.SettimanaMese(IdSettimana, AnnoMese)

    End Function
    Public Function SettimanaMeseConAss(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sAssunzione As Integer) As Boolean


        Return m_GS.SettimanaMeseConAss(idSettimana, AnnoMese, sAssunzione)

    End Function

    Public Function SettimanaMeseConCess(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sLicenziamento As Integer) As Boolean


        Return m_GS.SettimanaMeseConCess(idSettimana, AnnoMese, sLicenziamento)

    End Function

    Public Function SettimanaMeseConAssCess(ByVal idSettimana As Integer, ByVal AnnoMese As String, ByVal sAssunzione As Integer, ByVal sLicenziamento As Integer) As Boolean


        Return m_GS.SettimanaMeseConAssCess(idSettimana, AnnoMese, sAssunzione, sLicenziamento)

    End Function

    ''' <summary>
    ''' Forwards to a method with a different name, SettimanaLavoratoriDomicilio, in the same
    ''' argument order.
    ''' </summary>
    Public Function SettimanaLavDomicilio(ByVal idSettimana As Integer, ByVal InizioCommessa As String, ByVal AnnoMese As String) As Boolean


        Return m_GS.SettimanaLavoratoriDomicilio(idSettimana, InizioCommessa, AnnoMese)

    End Function

    ''' <summary>
    ''' Returns the helper's result as an untyped Array, so callers must cast the elements
    ''' themselves.
    ''' </summary>
    Public Function SettimaneDelMese(ByVal AnnoMeseDenuncia As String) As Array


        Return m_GS.SettimaneDelMese(AnnoMeseDenuncia)

    End Function

    Public Function QuantiGiorni(ByVal Dal As String, ByVal Al As String) As Integer


        Return m_GS.QuantiGiorni(Dal, Al)
    End Function

    Public Function QuanteSettimane(ByVal Dal As String, ByVal Al As String) As Integer


        Return m_GS.QuanteSettimane(Dal, Al)

    End Function

    Public Function QuanteSettimaneMese(ByVal AnnoMese As String) As Integer


        Return m_GS.QuanteSettimaneMese(AnnoMese)

    End Function

    '-------------------------------------------------------------
    'GESTORE DEI CONTROLLI
    Public Function CompatibilitaQualTC(ByVal Qual1 As String, ByVal Qual2 As String, ByVal TipoContribuzione As String) As Boolean

        ' Each compatibility check from here to CompatibilitaImponibile returns the Boolean of the
        ' matching m_GC method. This class adds no conversion or error handling of its own.
        Return m_GC.Compatibile(Qual1, Qual2, TipoContribuzione)

    End Function
    Public Function CompatibilitaTipoLav(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As String, ByVal Qual1 As String, ByVal Qual2 As String, ByVal TC As String) As Boolean
        'in SQL il campo strCC potrebbe non essere dello stesso formato della variabile StrCC
        'se TipolLav = "SM0" o "SM1" allora strCC è vuota

        Return m_GC.CompatibileTipoLav(TipoLav, Dal, strCC, Qual1, Qual2, TC)

    End Function
    ''' <summary>
    ''' Same check as CompatibilitaTipoLav, except that strCC is typed as Object. A caller can
    ''' therefore pass an unconverted value, which is forwarded to CompatibileTipoLav1.
    ''' </summary>
    Public Function CompatibilitaTipoLav1(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As Object, ByVal Qual1 As String, ByVal Qual2 As String, ByVal TC As String) As Boolean
        'in SQL il campo strCC potrebbe non essere dello stesso formato della variabile StrCC
        'se TipolLav = "SM0" o "SM1" allora strCC è vuota

        Return m_GC.CompatibileTipoLav1(TipoLav, Dal, strCC, Qual1, Qual2, TC)

    End Function
    ''' <summary>
    ''' The argument order (Qual3, TipoContribuzione, Qdata) is kept when forwarding to
    ''' IncompatibileQ3TC.
    ''' </summary>
    Public Function IncompatibilitaQual3TC(ByVal Qual3 As String, ByVal TipoContribuzione As String, ByVal Qdata As String) As Boolean

        Return m_GC.IncompatibileQ3TC(Qual3, TipoContribuzione, Qdata)

    End Function

    Public Function CompatibilitaMalattia(ByVal strCC As String, ByVal CodEvento As String) As Boolean

        Return m_GC.CompatibileMalattia(strCC, CodEvento)

    End Function
    Public Function CompatibilitaMaternita(ByVal strCC As String, ByVal CodEvento As String) As Boolean
        ' Unlike the neighbouring checks, this one builds its own GestoreControlli on every call
        ' instead of using m_GC, so it does not depend on that field.
        Dim obj As New GestoreControlli()
        Return obj.CompatibileMaternita(strCC, CodEvento)

    End Function

    Public Function CompatibilitaL88(ByVal strCC As String, ByVal CodEvento As String) As Boolean

        Return m_GC.CompatibileL88(strCC, CodEvento)

    End Function

    Public Function CompatibilitaCig(ByVal strCC As String, ByVal Qual1 As String, ByVal CodEvento As String) As Boolean

        Return m_GC.CompatibileCig(strCC, Qual1, CodEvento)

    End Function
    Public Function CompatibilitaImponibile(ByVal strCC As String, ByVal Qual1 As String) As Boolean

        Return m_GC.CompatibileImponibile(strCC, Qual1)

    End Function

    '----------------------------------------------------------------
    'NODI DI INDIRIZZAMENTO

    'ESTRAGGO LA CARATTERISTICA CONTRIBUTIVA DAL FILE XML PRESENTE tab CarContr.xml ed allineato
    Public Function NodoCC(ByVal Matr As String, ByVal AnnoMese As String) As XmlNode

        ' d holds the loaded CarContr.xml. docCC only owns the returned container, so the result
        ' is not part of the file's tree.
        Dim d As New XmlDocument
        Dim docCC As New XmlDocument
        Dim nodoPos As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim ListaSTR As String


        Dim DataInizioAttivita As String
        Dim ContentNodo As String
        Dim a As String()
        Dim i As Integer

        Dim strPathBackup As String
        Dim pathFileXml As String
        Dim xPath As String

        Dim xContenitoreNodoCC As XmlNode

        Try

            ' The container is created before the file check. When the file is missing or no
            ' record matches, the caller gets an empty CaratteristicheContributive element rather
            ' than Nothing.
            xContenitoreNodoCC = docCC.CreateNode(XmlNodeType.Element, "CaratteristicheContributive", "")

            ' The source file is always <base directory>\CarContr\CarContr.xml. It is reloaded on
            ' every call, so changes on disk show up at once.
            strPathBackup = IO.Path.Combine(myCurrentDir, "CarContr")
            pathFileXml = IO.Path.Combine(strPathBackup, "CarContr.xml")

            'Apro la caratteristica contributività

            If IO.File.Exists(pathFileXml) Then

                d.Load(pathFileXml)

                ' Selects the first PosContributiva anywhere in the document whose Matricola and
                ' AnnoMese child texts equal the arguments exactly. AnnoMese must therefore be in
                ' the same format as the stored value.
                xPath = "//PosContributiva[Matricola = '" & Matr & "' and AnnoMese = '" & AnnoMese & "']"

                nodoPos = d.SelectSingleNode(xPath)

                If nodoPos IsNot Nothing Then

                    With nodoPos
                        '                    <PosContributiva>
                        '                      <CSC>
                        '                         <CA>CA05</CA>
                        '                         <CA>CA06</CA>
                        '                         <CA>CA08</CA>
                        '                         <CA>CAB7</CA>
                        '                         <CA>CAB8</CA>
                        '                         <CA>CAC1</CA>
                        '                      </CSC>
                        '                      <CSC>
                        '                         <CA>CA00</CA>
                        '                      </CSC>
                        '                      <DataInizioAttivita>1988-03-31</DataInizioAttivita>
                        '                      <TipoCessazione>1</TipoCessazione>
                        '                      <PresenzaSospensioni>S</PresenzaSospensioni>
                        '                   </PosContributiva>

                        ContentNodo = ""
                        ' CSC is required: if it is missing, SelectSingleNode returns Nothing and
                        ' the NullReferenceException goes to the outer Catch. Only the first CSC
                        ' child is read.
                        ContentNodo = ContentNodo & "<CSC>" & .SelectSingleNode("CSC").InnerText & "</CSC>"
                        ' StringaCA is optional. A missing element raises NullReferenceException,
                        ' which this local Catch turns into an empty list, so no CA elements are
                        ' written.
                        Try
                            ListaSTR = .SelectSingleNode("StringaCA").InnerText.Trim
                        Catch
                            ListaSTR = ""
                        End Try

                        If ListaSTR.Trim <> "" Then
                            ' Each comma-separated piece becomes one CA element, without trimming
                            ' or checking. For example, "X1,Y2" gives <CA>X1</CA><CA>Y2</CA>.
                            a = Split(ListaSTR, ",")

                            For i = 0 To a.Length - 1
                                ContentNodo = ContentNodo & "<CA>" & a(i) & "</CA>"
                            Next
                        End If
                        'DataVariazioneStato 
                        Dim DataVariazione As String = .SelectSingleNode("DataVariazioneStato").InnerText
                        ' Decorrenza is kept only when the text parses as a date under the current
                        ' culture and its year is after 1900. The original text is copied, not
                        ' reformatted. "1988-03-31" is kept, while "1900-01-01" or a non-date
                        ' gives <Decorrenza />.
                        If IsDate(DataVariazione) Then
                            If Year(CType(DataVariazione, DateTime)) > 1900 Then
                                ContentNodo = ContentNodo & "<Decorrenza>" & DataVariazione & "</Decorrenza>"
                            Else
                                ContentNodo = ContentNodo & "<Decorrenza />"
                            End If
                        Else
                            ContentNodo = ContentNodo & "<Decorrenza />"
                        End If


                        ' DataInizioAttivita follows the same rule as Decorrenza: it must parse as
                        ' a date with a year after 1900, otherwise the element is written empty.
                        DataInizioAttivita = .SelectSingleNode("DataInizioAttivita").InnerText
                        If IsDate(DataInizioAttivita) Then
                            If Year(CType(DataInizioAttivita, DateTime)) > 1900 Then
                                ContentNodo = ContentNodo & "<DataInizioAttivita>" & DataInizioAttivita & "</DataInizioAttivita>"
                            Else
                                ContentNodo = ContentNodo & "<DataInizioAttivita />"
                            End If
                        Else
                            ContentNodo = ContentNodo & "<DataInizioAttivita />"
                        End If

                        ' Both elements are required. PresenzaSospensioni is written out under the
                        ' new name AziendaSospesaNelPeriodo.
                        ContentNodo = ContentNodo & "<TipoCessazione>" & .SelectSingleNode("TipoCessazione").InnerText & "</TipoCessazione>"
                        ContentNodo = ContentNodo & "<AziendaSospesaNelPeriodo>" & .SelectSingleNode("PresenzaSospensioni").InnerText & "</AziendaSospesaNelPeriodo>"

                        'PeriodiInterruzione
                        If Not String.IsNullOrEmpty(.SelectSingleNode("PeriodiInterruzione").InnerText) Then
                            ' "|" separates the periods and "," separates four fields in the order
                            ' Inizio, StatoIniziale, Fine, StatoFinale. "a,b,c,d|e,f,g,h" gives
                            ' two PeriodoInterruzione elements. A period with fewer than four
                            ' fields raises IndexOutOfRangeException, and an empty text writes
                            ' none.
                            Dim subPeriodiInterruzione As String = .SelectSingleNode("PeriodiInterruzione").InnerText


                            For Each sListaPeriodiInterruzione As String In subPeriodiInterruzione.Split("|")

                                Dim subListaPeriodiInterruzione As String() = sListaPeriodiInterruzione.Split(",")

                                ContentNodo = String.Concat(ContentNodo, "<PeriodoInterruzione Inizio=""", subListaPeriodiInterruzione(0), """ StatoIniziale=""", subListaPeriodiInterruzione(1), """ Fine=""", subListaPeriodiInterruzione(2), """ StatoFinale=""", subListaPeriodiInterruzione(3), """/>")
                            Next sListaPeriodiInterruzione
                        End If

                        ' The whole string is parsed once, here. Values were inserted without
                        ' escaping, so text containing markup characters makes this assignment
                        ' throw, and the outer Catch handles it.
                        xContenitoreNodoCC.InnerXml = ContentNodo


                    End With


                End If


            End If

        Catch ex As Exception

            xContenitoreNodoCC = Nothing

            ' Err has been filled from the caught exception, and Raise throws it again with the
            ' same number, source and description. Callers therefore get an error, not a Nothing
            ' result.
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try

        ' Returns the filled container on a match and an empty container when the file or record
        ' is missing.
        Return xContenitoreNodoCC

    End Function

    ''' <summary>
    ''' A null-safe child lookup. It returns Nothing when the parent is Nothing or has no child with
    ''' that name.
    ''' </summary>
    Private Function GetNodeElement(node As XmlNode, nodeName As String) As XmlNode
        Dim result As XmlNode = Nothing
        If Not node Is Nothing Then
            result = node.SelectSingleNode(nodeName)
        End If
        Return result
    End Function

    ''' <summary>
    ''' The default applies only when the parent itself is Nothing. It then returns a detached
    ''' element named nodeName holding defaultValue. A parent that exists but lacks the child still
    ''' yields Nothing.
    ''' </summary>
    Private Function GetNodeElement(node As XmlNode, nodeName As String, defaultValue As String) As XmlNode
        Dim result As XmlNode = Nothing
        If Not node Is Nothing Then
            result = node.SelectSingleNode(nodeName)
        Else
            result = CreateNode(nodeName, defaultValue)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Each call uses a new XmlDocument as owner. The node is not attached to any tree, so it must
    ''' be imported before it can be appended elsewhere.
    ''' </summary>
    Private Function CreateNode(nodeName As String, nodeValue As String) As XmlNode
        Dim d As New XmlDocument
        Dim nodo As XmlNode = d.CreateNode(XmlNodeType.Element, nodeName, "")
        nodo.InnerText = nodeValue
        Return nodo
    End Function

    ''' <summary>
    ''' Reads &lt;base directory&gt;\CarContr_Enpals\CarContr_Enpals.xml on every call. It returns
    ''' Nothing when the file is missing or nothing matches. Errors from loading are not caught
    ''' here.
    ''' </summary>
    Private Function GetNodoPosSportSpet(CodiceGruppo As String, NumeroAttivita As String, AnnoMese As String) As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory

        ' apro la caratteristica contributiva CCEnpals se esiste

        Dim strPathBackupCCenpals As String = IO.Path.Combine(myCurrentDir, "CarContr_Enpals")
        Dim pathFileCCEnpals As String = IO.Path.Combine(strPathBackupCCenpals, "CarContr_Enpals.xml")

        Dim SportSpetNode As XmlNode = Nothing

        If IO.File.Exists(pathFileCCEnpals) Then
            Dim docCarContrEnpals As New XmlDocument
            docCarContrEnpals.Load(pathFileCCEnpals)
            ' costruisci xpath per la posizione contributiva
            Dim xPath As String = ""
            ' AnnoMese is compared with the child named Periodo, so it must be in that element's
            ' stored format.
            xPath = String.Format("//PosSportSpet[CodiceGruppo='{0}' and NumeroAttivita='{1}' and Periodo='{2}']", CodiceGruppo, NumeroAttivita, AnnoMese)
            ' seleziona il nodo PosSportSpet per il codice gruppo, numero attività e periodo
            SportSpetNode = docCarContrEnpals.SelectSingleNode(xPath)
        End If
        Return SportSpetNode
    End Function

    ''' <summary>
    ''' When no PosSportSpet matches, this returns a detached Denominazione element with empty text.
    ''' When the record exists but lacks Denominazione, it returns Nothing.
    ''' </summary>
    Public Function NodoUniEMensCCEnpals_Denominazione(CodiceGruppo As String, NumeroAttivita As String, AnnoMese As String) As XmlNode
        Dim nodoDatiCarContrEnpals As XmlNode = GetNodeElement(GetNodoPosSportSpet(CodiceGruppo, NumeroAttivita, AnnoMese), "Denominazione", "")
        Return nodoDatiCarContrEnpals

    End Function
    ''' <summary>
    ''' Same rule as the Denominazione lookup, applied to the CodiceCategoria child.
    ''' </summary>
    Public Function NodoUniEMensCCEnpals_CodiceCategoria(CodiceGruppo As String, NumeroAttivita As String, AnnoMese As String) As XmlNode
        Dim nodoDatiCarContrEnpals As XmlNode = GetNodeElement(GetNodoPosSportSpet(CodiceGruppo, NumeroAttivita, AnnoMese), "CodiceCategoria", "")
        Return nodoDatiCarContrEnpals

    End Function

    'ESTRAGGO LA CARATTERISTICA CONTRIBUTIVA DAL FILE XML PRESENTE tab CarContr.xml ed allineato
    Public Function NodoUniEMensCC(ByVal Matr As String, ByVal AnnoMese As String) As XmlNode

        ' Reads the same CarContr.xml record as NodoCC but builds a different shape. It has a
        ' constant PRE element, validated CA codes, an ISTAT element and a computed SedeComp.
        Dim d As New XmlDocument
        Dim docCC As New XmlDocument
        Dim nodoCC As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory

        Dim l As String
        Dim ListaSTR As String = ""

        Dim DitCom As Integer

        Dim ut As New Utility

        Dim xPath As String
        Dim XmlCC As String
        Dim ContentNodo As String
        Dim k As Integer
        Dim a As String
        Dim enable As Boolean
        Dim bOK As Boolean
        Dim strPathBackupCAR As String
        Dim pathFileCC As String

        Dim xContenitoreNodoCC As XmlNode

        Try

            ' As in NodoCC, a missing file or record, or the skip below, returns an empty
            ' CaratteristicheContributive container.
            xContenitoreNodoCC = docCC.CreateNode(XmlNodeType.Element, "CaratteristicheContributive", "")

            ' apro la caratteristica contributiva car_contr

            strPathBackupCAR = IO.Path.Combine(myCurrentDir, "CarContr")
            pathFileCC = IO.Path.Combine(strPathBackupCAR, "CarContr.xml")

            If IO.File.Exists(pathFileCC) Then
                d.Load(pathFileCC)
                ' costruisci xpath per la posizione contributiva
                xPath = ""
                xPath = "//PosContributiva[Matricola = '" & Matr & "' and AnnoMese = '" & AnnoMese & "']"
                ' seleziona il nodo Posizione contributivo per la matricola e anno mese in esame
                nodoCC = d.SelectSingleNode(xPath)

                If Not nodoCC Is Nothing Then
                    ' TipoCessazione is parsed with CInt. A value of 2 skips the whole record and
                    ' leaves the container empty. A missing or non-numeric value raises through
                    ' the outer Catch.
                    If CInt(nodoCC.SelectSingleNode("TipoCessazione").InnerText) <> 2 Then
                        With nodoCC
                            '<CarContr>
                            '   <PosContributive>
                            '      <Matricola>3601000001</Matricola>
                            '            <SedeComp>360100</SedeComp>
                            '      <RaccUL></RaccUL>
                            '      <DataInizioAttivita>1988-03-31</DataInizioAttivita>
                            '      <ComuneInizioAttivita>H501</ComuneInizioAttivita>
                            '      <CodAtt></CodAtt>
                            '      <CIDA></CIDA>
                            '      <IstatComune>501</IstatComune>
                            '      <TipoCessazione>1</TipoCessazione>
                            '      <AffittoRamo>2</AffittoRamo>
                            '      <PresenzaSospensioni>S</PresenzaSospensioni>
                            ContentNodo = "<PRE>S</PRE>"
                            '      <CodAtecoAzienda>5540</CodAtecoAzienda>
                            '      <Esposizione>M</Esposizione>
                            '      <AziendaAgricola>N</AziendaAgricola>
                            '    </PosContributive>
                            ContentNodo = ContentNodo & "<CSC>" & .SelectSingleNode("CSC").InnerText & "</CSC>"
                            ' StringaCA is required here, with no local Try, so a missing element
                            ' raises. All commas are removed before the pair scan below.
                            l = Replace(.SelectSingleNode("StringaCA").InnerText, ",", "")


                            If l <> "" Then

                                ' k is the 1-based Mid position of the current pair and advances
                                ' by 2 at the end of each pass.
                                k = 1

                                ' StringaCA is the comma list the CarContr services write. With
                                ' the commas removed above, it is read as fixed two-character
                                ' codes: the loop runs half the trimmed length, and k walks the
                                ' string two characters at a time.
                                For j As Integer = 1 To Len(Trim(l)) / 2

                                    ' The Double bound Len/2 is rounded to an Integer using
                                    ' banker's rounding. A trimmed length of 7 gives 4 passes, and
                                    ' the last Mid returns a single character that the length
                                    ' check drops.
                                    a = ""
                                    ' Trim and ToUpper mean that lowercase pairs are accepted and
                                    ' written in upper case.
                                    a = Mid(l, k, 2).Trim.ToUpper
                                    If a.Length = 2 Then
                                        enable = True

                                        ' A pair is kept only when its first character is numeric
                                        ' according to ut.MyIsNumeric and its second lies between
                                        ' "A" and "Z". For example, "5b" becomes "5B" and is kept,
                                        ' while "B5" is dropped.
                                        bOK = ut.MyIsNumeric(Mid(a, 1, 1))
                                        If Mid(a, 2, 1).ToUpper < "A" Or Mid(a, 2, 1).ToUpper > "Z" Then
                                            enable = False
                                        End If
                                        If bOK And enable Then
                                            ContentNodo = ContentNodo & "<CA>" & a & "</CA>"
                                        End If
                                    End If
                                    k = k + 2
                                Next
                            End If
                            ' ISTAT is required and copied as it is.
                            ContentNodo = ContentNodo & "<ISTAT>" & .SelectSingleNode("ISTAT").InnerText & "</ISTAT>"

                            ' SedeComp is the first two characters of Matr followed by SedeZonale
                            ' formatted to two digits. Matr "3601000001" with SedeZonale "5" gives
                            ' "3605". A non-numeric SedeZonale raises.
                            DitCom = CInt(.SelectSingleNode("SedeZonale").InnerText)
                            XmlCC = Mid(Matr, 1, 2) & Format(DitCom, "00")

                            ContentNodo = ContentNodo & "<SedeComp>" & XmlCC & "</SedeComp>"

                            ' Parsing happens here, so a value that is not valid XML text throws
                            ' and goes to the Catch below.
                            xContenitoreNodoCC.InnerXml = ContentNodo
                        End With
                    End If
                End If
            End If

        Catch ex As Exception

            xContenitoreNodoCC = Nothing

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try

        Return xContenitoreNodoCC

    End Function

    'ESTRAGGO LA CARATTERISTICA CONTRIBUTIVA DAL FILE XML PRESENTE tab CarContr.xml ed allineato
    Public Function NodoUniEMensCCNew(ByVal Matr As String, ByVal AnnoMese As String) As XmlNode

        ' Same source and lookup as NodoCC, but this one does not skip a TipoCessazione of 2.
        ' Besides the dates and interruption periods, it adds PRE, SedeComp, UO and CFAzienda.
        Dim d As New XmlDocument
        Dim docCC As New XmlDocument
        Dim nodoCC As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory


        Dim ListaSTR As String
        Dim sBackUpListaSTR As String

        Dim ContentNodo As String
        Dim a As String()
        Dim b As String()
        Dim i As Integer

        Dim DataInizioAttivita As String

        Dim ut As New Utility


        Dim xPath As String
        Dim strPathBackup As String
        Dim pathFileCC As String

        Dim xContenitoreNodoCC As XmlNode

        Dim ListaPeriodiInterruzione As String()
        Dim subListaPeriodiInterruzione As String()

        Try

            ' A missing file or record again returns the empty container rather than Nothing.
            xContenitoreNodoCC = docCC.CreateNode(XmlNodeType.Element, "CaratteristicheContributive", "")

            strPathBackup = IO.Path.Combine(myCurrentDir, "CarContr")
            pathFileCC = IO.Path.Combine(strPathBackup, "CarContr.xml")


            If IO.File.Exists(pathFileCC) Then
                d.Load(pathFileCC)
                xPath = ""
                xPath = "//PosContributiva[Matricola = '" & Matr & "' and AnnoMese = '" & AnnoMese & "']"

                nodoCC = d.SelectSingleNode(xPath)

                If Not nodoCC Is Nothing Then

                    With nodoCC
                        ContentNodo = ""
                        '<CarContr>
                        '   <PosContributive>
                        '      <Matricola>3601000001</Matricola>
                        '      <SedeCompetente>360100</SedeCompetente>
                        '      <RaccUL></RaccUL>
                        '      <TipoCessazione>1</TipoCessazione>
                        '      <PresenzaSospensioni>S</PresenzaSospensioni>
                        '   </PosContributive>
                        ContentNodo = ContentNodo & "<PRE>S</PRE>"
                        ' CSC is required, and StringaCA is optional with the same comma split as
                        ' NodoCC.
                        ContentNodo = ContentNodo & "<CSC>" & .SelectSingleNode("CSC").InnerText & "</CSC>"
                        Try
                            ListaSTR = .SelectSingleNode("StringaCA").InnerText.Trim
                        Catch
                            ListaSTR = ""
                        End Try

                        If ListaSTR.Trim <> "" Then
                            a = Split(ListaSTR, ",")

                            For i = 0 To a.Length - 1
                                ContentNodo = ContentNodo & "<CA>" & a(i) & "</CA>"
                            Next
                        End If
                        ' SedeComp is copied from SedeCompetente here, unlike NodoUniEMensCC,
                        ' which computes it from Matr.
                        ContentNodo = ContentNodo & "<SedeComp>" & .SelectSingleNode("SedeCompetente").InnerText & "</SedeComp>"

                        Try
                            ' RaccUL is optional, and a missing element yields an empty list. Each
                            ' comma-separated piece becomes one UO element, without trimming.
                            sBackUpListaSTR = .SelectSingleNode("RaccUL").InnerText.Trim
                        Catch
                            sBackUpListaSTR = ""
                        End Try

                        If sBackUpListaSTR.Trim <> "" Then
                            b = Split(sBackUpListaSTR, ",")

                            For i = 0 To b.Length - 1
                                ContentNodo = ContentNodo & "<UO>" & b(i) & "</UO>"
                            Next
                        End If

                        ' CodiceFiscaleAzienda is required and is written out under the shorter
                        ' name CFAzienda.
                        ContentNodo = ContentNodo & "<CFAzienda>" & .SelectSingleNode("CodiceFiscaleAzienda").InnerText & "</CFAzienda>"


                        'DataVariazioneStato 
                        Dim DataVariazione As String = .SelectSingleNode("DataVariazioneStato").InnerText
                        ' Dates follow the same rule as NodoCC: a parseable date with a year after
                        ' 1900 is kept verbatim, otherwise an empty element is written.
                        If IsDate(DataVariazione) Then
                            If Year(CType(DataVariazione, DateTime)) > 1900 Then
                                ContentNodo = ContentNodo & "<Decorrenza>" & DataVariazione & "</Decorrenza>"
                            Else
                                ContentNodo = ContentNodo & "<Decorrenza />"
                            End If
                        Else
                            ContentNodo = ContentNodo & "<Decorrenza />"
                        End If


                        DataInizioAttivita = .SelectSingleNode("DataInizioAttivita").InnerText
                        If IsDate(DataInizioAttivita) Then
                            If Year(CType(DataInizioAttivita, DateTime)) > 1900 Then
                                ContentNodo = ContentNodo & "<DataInizioAttivita>" & DataInizioAttivita & "</DataInizioAttivita>"
                            Else
                                ContentNodo = ContentNodo & "<DataInizioAttivita />"
                            End If
                        Else
                            ContentNodo = ContentNodo & "<DataInizioAttivita />"
                        End If


                        ContentNodo = ContentNodo & "<TipoCessazione>" & .SelectSingleNode("TipoCessazione").InnerText & "</TipoCessazione>"
                        ContentNodo = ContentNodo & "<AziendaSospesaNelPeriodo>" & .SelectSingleNode("PresenzaSospensioni").InnerText & "</AziendaSospesaNelPeriodo>"

                        ' Each "|" entry must hold four comma-separated fields, otherwise
                        ' IndexOutOfRangeException is re-raised from the Catch below. The
                        ' PeriodiInterruzione element itself must exist.
                        If Not String.IsNullOrEmpty(.SelectSingleNode("PeriodiInterruzione").InnerText) Then
                            Dim subPeriodiInterruzione As String = .SelectSingleNode("PeriodiInterruzione").InnerText

                            Dim sListaPeriodiInterruzione As String

                            ListaPeriodiInterruzione = subPeriodiInterruzione.Split("|")

                            For Each sListaPeriodiInterruzione In ListaPeriodiInterruzione

                                subListaPeriodiInterruzione = sListaPeriodiInterruzione.Split(",")

                                ContentNodo = String.Concat(ContentNodo, "<PeriodoInterruzione Inizio=""", subListaPeriodiInterruzione(0), """ StatoIniziale=""", subListaPeriodiInterruzione(1), """ Fine=""", subListaPeriodiInterruzione(2), """ StatoFinale=""", subListaPeriodiInterruzione(3), """/>")
                            Next sListaPeriodiInterruzione
                        End If


                        xContenitoreNodoCC.InnerXml = ContentNodo

                    End With


                End If


            End If


        Catch ex As Exception

            xContenitoreNodoCC = Nothing

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try


        Return xContenitoreNodoCC

    End Function

    ''' <summary>
    ''' A 10-character value is read by position as GG?MM?AAAA, with any separator characters, and
    ''' rearranged. For example, "07/03/2005" becomes "2005-03-07". Null, empty or any other length
    ''' returns "".
    ''' </summary>
    Private Function FormattaDataSchemaOUT(ByVal dataIN As String) As String
        'Restituisce la data nel formato compatibile con lo schema di input AAAA-MM-GG

        Dim sDataOut As String = String.Empty

        Try
            If Not String.IsNullOrEmpty(dataIN) AndAlso dataIN.Length = 10 Then
                sDataOut = dataIN.Substring(6, 4) & "-" & dataIN.Substring(3, 2) & "-" & dataIN.Substring(0, 2)
            End If
        Catch

        End Try


        Return sDataOut
    End Function

    'ESTRAGGO LA CARATTERISTICA CONTRIBUTIVA DAL FILE XML PRESENTE tab CarContr_DMAG.xml ed allineato
    Public Function NodoUniEMensCCDMAG(ByVal CIDA As String, ByVal AnnoMese As String) As XmlNode

        ' Reads <base directory>\CarContr_DMAG\CarContr_DMAG.xml and returns a CarContrDMAG
        ' container. The container is empty when the file or record is missing and Nothing only on
        ' the way to a re-raised error.
        Dim d As New XmlDocument
        Dim docCCDMAG As New XmlDocument
        Dim nodoCCDMAG As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory

        Dim ListaSTR As String = ""

        Dim ut As New Utility


        Dim xPath As String
        Dim ContentNodo As String

        Dim strPathBackup As String
        Dim pathFileCCDMAG As String

        Dim xContenitoreNodoCCDMAG As XmlNode

        Try

            xContenitoreNodoCCDMAG = docCCDMAG.CreateNode(XmlNodeType.Element, "CarContrDMAG", "")

            strPathBackup = IO.Path.Combine(myCurrentDir, "CarContr_DMAG")
            pathFileCCDMAG = IO.Path.Combine(strPathBackup, "CarContr_DMAG.xml")


            If IO.File.Exists(pathFileCCDMAG) Then
                d.Load(pathFileCCDMAG)
                ' costruisci xpath per la posizione contributiva
                xPath = ""
                ' Dashes and slashes are removed from AnnoMese before matching, so "2005-03" and
                ' "2005/03" both match a stored "200503". CIDA is compared exactly as passed.
                xPath = "//PosDMAGCC[CIDA = '" & CIDA & "' and AnnoMeseDenuncia = '" & AnnoMese.Replace("-", "").Replace("/", "") & "']"
                ' seleziona il nodo Posizione contributivo per la matricola e anno mese in esame
                nodoCCDMAG = d.SelectSingleNode(xPath)

                If Not nodoCCDMAG Is Nothing Then

                    With nodoCCDMAG

                        ContentNodo = ""

                        ' Esito and MotivoErrore are written only when Esito is not "0". A
                        ' successful record therefore carries just the company data. Both elements
                        ' must exist when Esito is non-zero.
                        If .SelectSingleNode("Esito").InnerText <> "0" Then
                            ContentNodo = ContentNodo & "<Esito>" & .SelectSingleNode("Esito").InnerText & "</Esito>"
                            ContentNodo = ContentNodo & "<MotivoErrore>" & .SelectSingleNode("MotivoErrore").InnerText & "</MotivoErrore>"
                        End If

                        ' Five required children are copied, with two renamed: CodiceFiscale
                        ' becomes CodiceFiscaleAzienda, and CodiceISTATAzienda becomes
                        ' CodiceIstatAzienda.
                        ContentNodo = ContentNodo & "<CodiceFiscaleAzienda>" & .SelectSingleNode("CodiceFiscale").InnerText & "</CodiceFiscaleAzienda>"
                        ContentNodo = ContentNodo & "<CodiceIstatAzienda>" & .SelectSingleNode("CodiceISTATAzienda").InnerText & "</CodiceIstatAzienda>"
                        ContentNodo = ContentNodo & "<CodiceProgressivoAzienda>" & .SelectSingleNode("CodiceProgressivoAzienda").InnerText & "</CodiceProgressivoAzienda>"
                        ContentNodo = ContentNodo & "<TipoDitta1>" & .SelectSingleNode("TipoDitta1").InnerText & "</TipoDitta1>"
                        ContentNodo = ContentNodo & "<TipoDitta2>" & .SelectSingleNode("TipoDitta2").InnerText & "</TipoDitta2>"

                        ' The values are parsed as XML here, so unescaped markup characters throw.
                        xContenitoreNodoCCDMAG.InnerXml = ContentNodo
                    End With
                End If
            End If
        Catch ex As Exception

            xContenitoreNodoCCDMAG = Nothing

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try


        Return xContenitoreNodoCCDMAG

    End Function

    ' RESTITUISCE IL TEMPO
    Public Function DataOra() As String

        Dim result As String = ""

        ' Date.Now is read once, so every part comes from the same instant. Separate reads could
        ' mix a minute and a second from either side of a rollover.
        Dim dateTime As Date = Date.Now

        Dim s As Integer
        Dim m As Integer
        Dim h As Integer
        Dim g As Integer
        Dim mese As Integer
        Dim anno As Integer


        anno = dateTime.Year
        mese = dateTime.Month
        g = dateTime.Day
        h = dateTime.Hour
        m = dateTime.Minute
        s = dateTime.Second

        ' The parts are zero-padded: 7 March 2005 at 09:05:03 gives "2005-03-07T09:05:03". This is
        ' local time with no offset.
        result = String.Concat(anno.ToString("0000"), "-", mese.ToString("00"), "-", g.ToString("00"), "T", h.ToString("00"), ":", m.ToString("00"), ":", s.ToString("00"))

        Return result
    End Function

    'calcola la quantità di giorni del mese (anno mese in forma AAAA-MM)
    Public Function GiorniMese(ByVal AnnoMese As String) As Integer

        Dim anno As Int32
        Dim mese As Int32

        ' Any length other than 7 returns 0, the Integer default. The separator at position 5 is
        ' not checked. "2004-02" gives 29 and "2005-02" gives 28.
        If Len(AnnoMese) = 7 Then
            anno = CInt(Mid(AnnoMese, 1, 4))
            mese = CInt(Mid(AnnoMese, 6, 2))
            GiorniMese = System.DateTime.DaysInMonth(anno, mese)
        End If

    End Function
    'dato l'anno/mese in stringa AAAA-MM si ritorna StrAnnoMese senza il trattino
    Public Function AnnoMese(ByVal sAnnoMese As String) As String

        ' Takes characters 1–4 and 6–7 without checking the length. "2005-03" becomes "200503",
        ' and shorter input gives a shorter result.
        Dim strAnnoMese As String = Mid(sAnnoMese, 1, 4) & Mid(sAnnoMese, 6, 2)

        AnnoMese = strAnnoMese

    End Function
    'restituisce il mese precedente formattato AAAA-MM
    Public Function AnnoMesePrecedente(ByVal sAnnoMese As String) As String
        Dim anno As String

        ' Input that is not 7 characters long returns "".
        If Len(sAnnoMese) = 7 Then

            anno = Left(sAnnoMese, 4)
            'se mese = 01 allora il mese precedente è 12 (ed anno è anno - 1)
            'altrimenti il mese precedente è mese - 1 (ed anno resta uguale)
            Dim myMese As String

            myMese = Right(sAnnoMese, 2)
            ' January wraps to December of the year before, so "2005-01" gives "2004-12". Any
            ' other month is decremented and padded, so "2005-10" gives "2005-09". The year is
            ' rebuilt from an Integer, so it loses any leading zeros.
            If myMese = "01" Then
                anno = CInt(anno) - 1
                myMese = "12"
            Else
                myMese = Format(CInt(myMese) - 1, "00")
            End If


            AnnoMesePrecedente = anno & "-" & myMese


        Else
            AnnoMesePrecedente = ""
        End If

    End Function
    'restituisce il mese successivo formattato AAAA-MM
    Public Function AnnoMeseSuccessivo(ByVal sAnnoMese As String) As String
        Dim anno As String

        If Len(sAnnoMese) = 7 Then
            anno = Left(sAnnoMese, 4)


            Dim myMese As String

            myMese = Right(sAnnoMese, 2)
            ' December wraps to January of the next year, so "2005-12" gives "2006-01". Any other
            ' month is incremented and padded, so "2005-09" gives "2005-10".
            If myMese = "12" Then
                anno = CInt(anno) + 1
                myMese = "01"
            Else
                myMese = Format(CInt(myMese) + 1, "00")
            End If

            AnnoMeseSuccessivo = anno & "-" & myMese


        Else
            AnnoMeseSuccessivo = ""
        End If
    End Function

    'restituisce l'anno ANNO della denuncia
    Public Function AnnoDenuncia(ByVal AnnoMese As String) As Integer
        Dim mese As Integer


        ' Returns the first four characters as an Integer, or 0 when the length is not 7. The
        ' month is also parsed with CInt, so a non-numeric month raises even though only the year
        ' is returned.
        If Len(AnnoMese) = 7 Then
            'restituisce 2005
            AnnoDenuncia = CInt(Mid(AnnoMese, 1, 4))
            mese = CInt(Mid(AnnoMese, 6, 2))
        End If


    End Function

    'restituisce il mese DENUNCIA della denuncia (Integer)
    Public Function MeseDenuncia(ByVal AnnoMese As String) As Integer


        ' The last two characters are parsed, so "2005-03" gives 3. Any length other than 7
        ' returns 0.
        If Len(AnnoMese) = 7 Then
            MeseDenuncia = CInt(Right(AnnoMese, 2))
        End If


    End Function

    'restituisce l'anno mese giorno della data in 9(8)
    Public Function AnnoMeseGiorno(ByVal Data As String) As Integer
        Dim dAnnoMeseGiorno As Integer = 0

        ' A length of 10 joins year, month and day, so "2005-03-07" gives 20050307. A length of 7
        ' joins characters 3–4 with the last two, so "2005-03" gives "0503", which is 503. Any
        ' other length gives 0.
        Select Case Len(Data)
            Case 10
                dAnnoMeseGiorno = CInt(Left(Data, 4) & Mid(Data, 6, 2) & Right(Data, 2))
            Case 7
                dAnnoMeseGiorno = CInt(Mid(Data, 3, 2) & Right(Data, 2))
        End Select

        AnnoMeseGiorno = dAnnoMeseGiorno

    End Function

    'restituisce il NODO dati del codice d'ufficio corrispondente, eventualmente AnnoMese mi indica la data di riferimento rispetto a cui prendere le vecchie definizioni dei codice d'ufficio 
    Public Function NodoCodUffQB(ByVal cod As String, ByVal AnnoMese As String) As XmlNode


        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        ' A non-empty AnnoMese becomes the first day of that month, built as the string
        ' "01/M/AAAA" and converted implicitly to Date using the current culture. "2005-03" gives
        ' "01/3/2005", and an empty AnnoMese uses Now. Any error from the lookup is swallowed and
        ' returns Nothing.
        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = "01" & "/" & mese & "/" & anno
        Else
            d = Now
        End If

        Try
            NodoCodUffQB = m_GC.NodoCodUffQB(cod, d)

        Catch ex As Exception
            NodoCodUffQB = Nothing
        End Try

    End Function

    'restituisce string 
    'ovvero la stringa che identifica la concatenazione dei campi COD - DEN - IND - LOC del cod d'ufficio corrispondente, eventualmente AnnoMese mi indica la data di riferimento rispetto a cui prendere le vecchie definizioni dei codice d'ufficio 
    Public Function StringaCodUffQB(ByVal cod As String, ByVal AnnoMese As String) As String


        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        Dim Stringa As String = ""

        ' Builds the same first-of-month date, but through CDate. Unlike NodoCodUffQB, a failure
        ' here is re-raised to the caller.
        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = CDate("01" & "/" & CStr(mese) & "/" & CStr(anno))
        Else
            d = Now
        End If

        Try
            Stringa = m_GC.StringaCodUffQB(cod, d)

        Catch ex As Exception
            Stringa = ""
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try

        Return Stringa

    End Function


    'restituisce il NODO dati del codice d'ufficio corrispondente, eventualmente AnnoMese mi indica la data di riferimento rispetto a cui prendere le vecchie definizioni dei codice d'ufficio 
    Public Function NodoCodUffQD(ByVal cod As String, ByVal AnnoMese As String) As XmlNode


        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        ' Same date rule as NodoCodUffQB, applied to the QD codes, and errors likewise come back
        ' as Nothing.
        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = "01" & "/" & mese & "/" & anno
        Else
            d = Now
        End If

        Try
            NodoCodUffQD = m_GC.NodoCodUffQD(cod, d)

        Catch ex As Exception
            NodoCodUffQD = Nothing
        End Try

    End Function

    'restituisce una string 
    'ovvero la stringa che identifica la concatenazione dei campi COD - DEN - IND - LOC del cod d'ufficio corrispondente, eventualmente AnnoMese mi indica la data di riferimento rispetto a cui prendere le vecchie definizioni dei codice d'ufficio 
    Public Function StringaCodUffQD(ByVal cod As String, ByVal AnnoMese As String) As String


        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer


        Dim Stringa As String = ""

        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = CDate("01" & "/" & CStr(mese) & "/" & CStr(anno))
        Else
            d = Now
        End If


        ' A failure returns Nothing instead of the initial empty string, so callers should test
        ' for both.
        Try
            Stringa = m_GC.StringaCodUffQD(cod, d)

        Catch ex As Exception
            StringaCodUffQD = Nothing
            Exit Function
        End Try


        Return Stringa
    End Function

    '-----------------------------------------------
    ' verifica se esiste la csc
    Public Function EsisteCSC(ByVal csc As String) As Boolean


        ' Errors are re-raised, so False is returned only when the helper itself reports that the
        ' CSC does not exist.
        Try

            EsisteCSC = m_GC.EsisteCSC(csc)

        Catch ex As Exception
            EsisteCSC = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try


    End Function

    'Restituisce True se la combinazione di due CA sono compatibili rispetto alla data passata in Annomese che è in formato AAAA-MM
    Public Function CompatibilitaCACA(ByVal ca As String, ByVal ca1 As String, ByVal AnnoMese As String) As Boolean

        Dim b1 As Boolean
        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        ' The first-of-month date, or Now when AnnoMese is empty, is passed as both date arguments
        ' to m_GC. The pair is therefore checked at a single point in time.
        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = "01" & "/" & mese & "/" & anno
        Else
            d = Now
        End If

        Try

            b1 = m_GC.CompatibilitaCACA(ca, ca1, d, d)
            CompatibilitaCACA = b1
        Catch ex As Exception
            CompatibilitaCACA = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try


    End Function

    Public Function CompatibilitaCACSC(ByVal ca As String, ByVal csc As String, ByVal AnnoMese As String) As Boolean

        Dim b1 As Boolean
        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        ' Same date rule as CompatibilitaCACA, with the one date passed twice, and errors
        ' re-raised.
        If AnnoMese <> "" Then
            anno = AnnoDenuncia(AnnoMese)
            mese = MeseDenuncia(AnnoMese)
            'prendo il primo giorno di sistema del mese in input
            d = "01" & "/" & mese & "/" & anno
        Else
            d = Now
        End If


        Try
            b1 = m_GC.CompatibilitaCACSC(ca, csc, d, d)
            CompatibilitaCACSC = b1
        Catch ex As Exception
            CompatibilitaCACSC = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try


    End Function

    '//Restituisce True se la CA esiste alla data passata in Annomese che è in formato AAAA-MM
    Public Function EsisteCA(ByVal ca As String, ByVal annomese As String) As Boolean


        Dim b1 As Boolean
        Dim d As Date
        Dim anno As Integer
        Dim mese As Integer

        ' Same first-of-month date rule, passed twice to m_GC.EsisteCA, and errors are re-raised.
        If annomese <> "" Then
            anno = AnnoDenuncia(annomese)
            mese = MeseDenuncia(annomese)
            'prendo il primo giorno di sistema del mese in input
            d = "01" & "/" & mese & "/" & anno
        Else
            d = Now
        End If

        Try

            b1 = m_GC.EsisteCA(ca, d, d)
            EsisteCA = b1

        Catch ex As Exception
            EsisteCA = False
            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With
        End Try



    End Function

    'Ritorno 0 o 1 a seconda che il codice passato sia presente tra i codici validi
    Public Function ValiditaCodice(ByVal tipoCodice As String, ByVal codice As String, ByVal annomese As String, Optional attributo As String = "") As Integer

        'tipoCodice = "ESCLUSIONEEVENTO" o ...

        Try
            ' Returns the helper's Integer unchanged, and annomese is forwarded without
            ' conversion. Any error is re-raised.
            ValiditaCodice = m_GC.ValiditaCodice(tipoCodice, codice, annomese, attributo)

        Catch ex As Exception

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try

    End Function

    Public Function ValiditaCodice2(ByVal tipoCodice As String, ByVal codice As String, Optional attributo As String = "") As Integer

        'tipoCodice = "ESCLUSIONEEVENTO" o ...

        Try
            ' Same as ValiditaCodice without a reference month. The helper's Integer is returned,
            ' and errors are re-raised.
            ValiditaCodice2 = m_GC.ValiditaCodice2(tipoCodice, codice, attributo)

        Catch ex As Exception

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try

    End Function

    ''' <summary>
    ''' Both helpers are created at once, so every pass-through method can use them from the first
    ''' call.
    ''' </summary>
    Public Sub New()
        m_GC = New GestoreControlli
        m_GS = New GestoreSettimane
    End Sub

    ''' <summary>
    ''' Only sets the two references to Nothing and calls nothing on the helpers. Later calls that
    ''' go through m_GC or m_GS fail.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_GC Is Nothing Then
            m_GC = Nothing
        End If

        If Not m_GS Is Nothing Then
            m_GS = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The smallest reader of CarContr.xml: it writes only CSC and unchecked comma-split CA
    ''' elements. Like NodoUniEMensCC, it skips a record whose TipoCessazione is 2.
    ''' </summary>
    Public Function NodoEMensCCNew(ByVal Matr As String, ByVal AnnoMese As String) As XmlNode

        Dim d As New XmlDocument
        Dim docCC As New XmlDocument
        Dim nodoCC As XmlNode
        Dim myCurrentDir As String = AppDomain.CurrentDomain.BaseDirectory

        Dim ListaSTR As String
        Dim ContentNodo As String
        Dim a As String()
        Dim i As Integer

        Dim xPath As String
        Dim strPathBackup As String
        Dim pathFileCC As String

        Dim xContenitoreNodoCC As XmlNode

        Try

            xContenitoreNodoCC = docCC.CreateNode(XmlNodeType.Element, "CaratteristicheContributive", "")

            strPathBackup = IO.Path.Combine(myCurrentDir, "CarContr")
            pathFileCC = IO.Path.Combine(strPathBackup, "CarContr.xml")


            If IO.File.Exists(pathFileCC) Then
                d.Load(pathFileCC)
                xPath = ""
                xPath = "//PosContributiva[Matricola = '" & Matr & "' and AnnoMese = '" & AnnoMese & "']"
                nodoCC = d.SelectSingleNode(xPath)

                If Not nodoCC Is Nothing Then

                    ' CInt raises on a missing or non-numeric TipoCessazione. A value of 2 leaves
                    ' the container empty.
                    If CInt(nodoCC.SelectSingleNode("TipoCessazione").InnerText) <> 2 Then
                        With nodoCC
                            ContentNodo = ""
                            ContentNodo = ContentNodo & "<CSC>" & .SelectSingleNode("CSC").InnerText & "</CSC>"
                            Try
                                ListaSTR = .SelectSingleNode("StringaCA").InnerText.Trim
                            Catch
                                ListaSTR = ""
                            End Try

                            If ListaSTR.Trim <> "" Then
                                a = Split(ListaSTR, ",")

                                For i = 0 To a.Length - 1
                                    ContentNodo = ContentNodo & "<CA>" & a(i) & "</CA>"
                                Next
                            End If
                            ' The CA pieces are inserted without escaping, so invalid XML text
                            ' throws here and is re-raised from the Catch.
                            xContenitoreNodoCC.InnerXml = ContentNodo
                        End With
                    End If


                End If
            End If
        Catch ex As Exception

            xContenitoreNodoCC = Nothing

            With Err()
                .Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
            End With

        End Try

        Return xContenitoreNodoCC

    End Function


End Class
