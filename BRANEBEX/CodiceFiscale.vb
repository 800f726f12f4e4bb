''' <summary>
''' Validates an Italian codice fiscale, or an 11-digit numeric code, assigned through the
''' CodiceFiscale property, and exposes the outcome through read-only flags plus the decoded sex and
''' birth date. Each assignment resets all state through Inizializza and classifies the input by
''' length and content. It then runs either the 16-character check-letter test (VerCodiceFisica) or
''' the 11-digit check-digit test (VerCodiceGiuridica). When the digit positions of a 16-character
''' code hold substitution letters, SeOmocodice and TrasformaOmocodice build a digit-only copy in
''' m_sAppoCodFisc, which is the only string Mese, Giorno, DeterminaData and DeterminaSesso read.
''' Sex and birth date are decoded lazily on first read. CorrispondeCognome and CorrispondeNome
''' rebuild the three-letter surname and name groups and compare them with characters 1-3 and 4-6 of
''' the stored code.
''' </summary>
Public Class CodiceFiscale

#Region "Variabile e Rispettive proprietà"

    ''' <summary>
    ''' A date literal with only a time carries the default date part, so this equals an unset Date;
    ''' DataNascita returns it whenever nothing could be decoded.
    ''' </summary>
    Private Const CDateZero As Date = #12:00:00 AM#

    Private m_sCodFisc As String
    ''' <summary>
    ''' Copy of the code whose positions 7-8, 10-11 and 13-15 hold digits only; it is set in the
    ''' setter after the check letter passes and is read by every date and sex decoder.
    ''' </summary>
    Private m_sAppoCodFisc As String
    Private m_bPersonaFisica As Boolean
    Private m_bPersonaGiuridica As Boolean
    Private m_bVaticano As Boolean
    Private m_bEsatto As Boolean
    Private m_bInaccettabile As Boolean
    Private m_bOmocodice As Boolean
    ''' <summary>
    ''' Guards the lazy decode in Sesso and DataNascita; it becomes True only after
    ''' DecodificaInformazioni actually decodes.
    ''' </summary>
    Private m_bDecodificateInformazioni As Boolean
    Private m_sSesso As String
    Private m_dDataNascita As Date

    Public Property CodiceFiscale() As String
        Get
            Return m_sCodFisc
        End Get
        Set(ByVal Value As String)
            ' Every flag is reset first, so results from a previously assigned code never leak
            ' into this one.
            Inizializza()

            m_sCodFisc = StrConv(Trim(Value), VbStrConv.Uppercase)

            ' Anything under 11 characters is rejected at once, with no checksum attempted.
            If Len(Trim(Value)) < 11 Then
                m_bInaccettabile = True
                m_bEsatto = False
            Else

                ' Only an input of exactly 11 characters that MyIsNumeric accepts leaves the
                ' PersonaFisica path; any other 11-character input stays on it and is then
                ' rejected below as shorter than 16.
                If Len(Trim(Value)) = 11 Then
                    If MyIsNumeric(Trim(Value)) Then
                        m_bPersonaFisica = False
                    End If
                End If
                If m_bPersonaFisica Then
                    If Len(Trim(Value)) < 16 Then
                        m_bInaccettabile = True
                        m_bEsatto = False
                    Else
                        ' VerCodiceFisica returns False for any length other than 16, so a longer
                        ' input ends up with Esatto False but Inaccettabile also False.
                        m_bEsatto = VerCodiceFisica(m_sCodFisc)
                        If m_bEsatto Then

                            ' When all seven date and number positions are digits, the code is
                            ' used as it stands for decoding; otherwise it may be an omocode with
                            ' letters in those places.
                            If MyIsNumeric(Mid(m_sCodFisc, 7, 2)) And MyIsNumeric(Mid(m_sCodFisc, 10, 2)) And MyIsNumeric(Mid(m_sCodFisc, 13, 3)) Then
                                m_sAppoCodFisc = m_sCodFisc

                            Else

                                ' Accepted only if every non-numeric character in those seven
                                ' positions belongs to the substitution alphabet.
                                If SeOmocodice(m_sCodFisc) Then

                                    m_bOmocodice = True
                                    ' The decoders read m_sAppoCodFisc, so it must hold the digit
                                    ' form before DeterminaData is called on the next line.
                                    m_sAppoCodFisc = TrasformaOmocodice(m_sCodFisc)
                                    ' A reconstructed code whose day or month is impossible is
                                    ' rejected even though its check letter matched.
                                    Dim dRicostruita As Date = DeterminaData()
                                    ' DateSerial rolls out-of-range values over instead of
                                    ' failing: day 31 with month 02 in 1985 gives 3 March, so Day
                                    ' 3 differs from 31 and the code is discarded.
                                    If dRicostruita.Day <> CInt(Giorno()) Or dRicostruita.Month <> CInt(Mese()) Then
                                        m_bOmocodice = False
                                        'in alcuni casi difficilmente ricostruibili, pur
                                        'soddisfacendo tutti i criteri risultava esatto,
                                        'quindi lo scarto..
                                        m_bEsatto = False
                                    End If
                                Else
                                    ' Letters outside the substitution alphabet in the digit
                                    ' positions reject the code even though its check letter
                                    ' matched.
                                    m_bOmocodice = False
                                    m_bEsatto = False
                                End If

                            End If
                        End If
                    End If
                Else
                    ' PERSONA NON FISICA , VERIFICA SE LA PARITA E' ESATTA A PATTO CHE NON SIA VATICANO
                    Select Case m_sCodFisc
                        ' The all-zero 11-digit string is rejected without running the check-digit
                        ' test.
                        Case "00000000000"
                            m_bEsatto = False

                        ' This one value is accepted without a checksum and marks Vaticano;
                        ' PersonaGiuridica stays False for it.
                        Case "00000000001"
                            m_bEsatto = True
                            m_bVaticano = True
                        Case Else
                            ' VerCodiceGiuridica also sets m_bPersonaGiuridica as a side effect.
                            m_bEsatto = VerCodiceGiuridica(m_sCodFisc)
                    End Select


                End If


            End If

        End Set
    End Property


    ''' <summary>
    ''' True by default after each assignment and False only for exactly 11 numeric characters, so
    ''' it is also True for inputs that were rejected.
    ''' </summary>
    Public ReadOnly Property PersonaFisica() As Boolean
        Get

            Return m_bPersonaFisica

        End Get
    End Property


    ''' <summary>
    ''' Set only by VerCodiceGiuridica, and only when the check digit matches.
    ''' </summary>
    Public ReadOnly Property PersonaGiuridica() As Boolean

        Get

            Return m_bPersonaGiuridica

        End Get
    End Property

    Public ReadOnly Property Vaticano() As Boolean

        Get

            Return m_bVaticano

        End Get
    End Property

    ''' <summary>
    ''' For 16-character codes it requires the check letter to match and, for omocodes, a possible
    ''' date; for 11-digit codes it requires the check digit or the accepted special value.
    ''' </summary>
    Public ReadOnly Property Esatto() As Boolean
        Get

            Return m_bEsatto

        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when the code is not an exact PersonaFisica code, because the decode
    ''' is skipped.
    ''' </summary>
    Public ReadOnly Property Sesso() As String
        Get
            If m_bDecodificateInformazioni = False Then DecodificaInformazioni()
            Return m_sSesso
        End Get
    End Property

    ''' <summary>
    ''' Returns m_sCodFisc, the trimmed uppercase input with any omocode letters kept, not the
    ''' digit-only copy.
    ''' </summary>
    Public ReadOnly Property CodiceFiscaleValidato() As String
        Get
            If m_bEsatto = True Then
                Return m_sCodFisc
            Else
                Return ""
            End If
        End Get

    End Property

    ''' <summary>
    ''' Requires m_sAppoCodFisc to hold digits at positions 7-8 and 10-11 and a month letter at 9,
    ''' because CInt fails on anything else.
    ''' </summary>
    Private Function DeterminaData() As Date

        Dim ANNO As String
        Dim VALORE, ANNORIFER As Integer, ANNOATTUALE As Integer, ANNOFONDNOW As Integer, Anno_Finale As String
        ANNOATTUALE = Year(Now)
        ANNORIFER = CInt(Mid(m_sAppoCodFisc, 7, 2))
        ANNOFONDNOW = CInt(Right(Format(ANNOATTUALE, "0000"), 2))

        ' The two-digit year goes in the current century only if that year is not later than
        ' now; otherwise it goes back a century. With the current year ending in 24, a code
        ' year of 24 stays in this century and 25 falls in the previous one.
        VALORE = CInt(Left(Format(ANNOATTUALE, "0000"), 2))
        If ((VALORE * 100 + ANNORIFER) <= ANNOATTUALE) Then
            Anno_Finale = Format(VALORE, "00")
        Else
            Anno_Finale = Format(VALORE - 1, "00")
        End If
        ' For example, century "19" and code year "85" give the string "1985", which CInt turns
        ' into the year.
        ANNO = Anno_Finale & Mid(m_sAppoCodFisc, 7, 2)
        ' Giorno has already removed the 40 added for women, so the same day arithmetic serves
        ' both sexes.
        Return DateSerial(CInt(ANNO), CInt(Mese()), CInt(Giorno()))

    End Function

#End Region

#Region "Controllo Parziale sul Cognome e sul Nome"

    ''' <summary>
    ''' Compares the first three characters of the stored code with the group built from the given
    ''' surname, and returns False without building it unless the stored code is an exact
    ''' PersonaFisica code.
    ''' </summary>
    Public Function CorrispondeCognome(ByVal sCognome As String) As Boolean
        ' 1) Sottrarre tutti i NON Spazi e gli apostrofi dalla Stringa solo i primi 20 caratteri DEL COGNOME
        ' 2) Se i consonanti sono > DI 3 : 
        '	a) prende le prime 3 consonanti;
        ' 3) Se consonanti = 2 : 
        '	a) prende le due consonanti e una vocale;
        ' 4) Se  consonanti = 1 : 
        '	a) prende la consonante e 2 vocali;
        ' 5) Se  consonanti = 0 : 
        '	a) prende le prime 3 vocali;
        ' 6) Se vocali mancanti si aggiunge una X

        Dim totcogn As String, appoCogn As String, Contracog As Integer, Tovoci As Integer
        Dim Carapp As String, OKVCOM As Boolean, TotVowels As String, TotConsonants As String, i As Integer
        Dim ContraVowels As Integer, vowels() As Object, Consonants() As Object, vette As String, K As Integer
        Dim j As Integer, Ris As Boolean

        vowels = New Object() {"A", "E", "I", "O", "U"}
        Consonants = New Object() {"B", "C", "D", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "V", "W", "X", "Y", "Z"}

        ' Maiusc uppercases the surname and turns lowercase accented vowels into the plain vowel
        ' plus an apostrophe, so they count as vowels here.
        vette = Maiusc(sCognome)
        Ris = False
        If m_bPersonaFisica And m_bEsatto Then
            ' The first pass collects up to 20 consonants in order of appearance; spaces,
            ' apostrophes, digits and characters missing from both lists match nothing and drop
            ' out, so "DE LUCA" yields D, L, C.
            For i = 1 To Len(Trim(vette))
                If (Mid(vette, i, 1) <> "") And (Mid(vette, i, 1) <> "'") Then
                    With Me
                        For K = LBound(Consonants) To UBound(Consonants)
                            Carapp = Consonants(K)
                            If (Mid(vette, i, 1) = Carapp) AndAlso (Contracog < 20) Then
                                Contracog = Contracog + 1
                                appoCogn = appoCogn + Mid(vette, i, 1)
                                ' Setting K past UBound (20) ends the search over the consonant
                                ' list once a match is found; j = 6 does the same for the vowel
                                ' list below.
                                K = 22
                            End If
                        Next K
                    End With
                End If
            Next

            ' The second pass collects the vowels in order, kept separate so that consonants
            ' always come first in the group.
            For i = 1 To Len(Trim(vette))
                If (Mid(vette, i, 1) <> "") And (Mid(vette, i, 1) <> "'") Then
                    With Me
                        For j = LBound(vowels) To UBound(vowels)
                            Carapp = vowels(j)
                            If ((Mid(vette, i, 1) = Carapp) AndAlso (ContraVowels < 20)) Then
                                ContraVowels = ContraVowels + 1
                                TotVowels = TotVowels + Mid(vette, i, 1)
                                j = 6
                            End If
                        Next j
                    End With
                End If
            Next

            ' Consonants come first, then vowels, then X padding: "ROSSI" has three or more
            ' consonants and gives "RSS", while "FO" has one consonant and one vowel and gives F,
            ' O, X = "FOX".
            Select Case Contracog
                Case 0
                    If ContraVowels > 2 Then
                        totcogn = totcogn + Mid(TotVowels, 1, 1)
                        totcogn = totcogn + Mid(TotVowels, 2, 1)
                        totcogn = totcogn + Mid(TotVowels, 3, 1)
                    Else
                        totcogn = totcogn + Mid(TotVowels, 1, 1)
                        totcogn = totcogn + Mid(TotVowels, 2, 1)
                        totcogn = totcogn + "X"
                    End If

                Case 1
                    If ContraVowels > 1 Then
                        totcogn = totcogn + Mid(appoCogn, 1, 1)
                        totcogn = totcogn + Mid(TotVowels, 1, 1)
                        totcogn = totcogn + Mid(TotVowels, 2, 1)
                    Else
                        totcogn = totcogn + Mid(appoCogn, 1, 1)
                        totcogn = totcogn + Mid(TotVowels, 1, 1)
                        totcogn = totcogn + "X"
                    End If
                Case 2
                    If ContraVowels > 0 Then
                        totcogn = totcogn + Mid(appoCogn, 1, 1)
                        totcogn = totcogn + Mid(appoCogn, 2, 1)
                        totcogn = totcogn + Mid(TotVowels, 1, 1)
                    Else
                        totcogn = totcogn + Mid(appoCogn, 1, 1)
                        totcogn = totcogn + Mid(appoCogn, 2, 1)
                        totcogn = totcogn + "X"
                    End If
                Case Else
                    totcogn = totcogn + Mid(appoCogn, 1, 1)
                    totcogn = totcogn + Mid(appoCogn, 2, 1)
                    totcogn = totcogn + Mid(appoCogn, 3, 1)
            End Select

            ' Only the first three characters of the built group are compared.
            If Mid(totcogn, 1, 3) = Mid(m_sCodFisc, 1, 3) Then Ris = True

        End If
        Return Ris
    End Function

    ''' <summary>
    ''' Builds the name group in the same way as CorrispondeCognome, except when there are four or
    ''' more consonants, and compares it with characters 4-6 of the stored code.
    ''' </summary>
    Public Function CorrispondeNome(ByVal snome As String) As Boolean
        Dim totnome As String
        Dim appoNome As String, Contranom As Integer, Tovoci As Integer
        Dim Carapp As String, OKVCOM As Boolean, vette As String, TotVowels As String
        Dim TotConsonants As String, i As Integer, ContraVowels As Integer
        Dim vowels() As Object, Consonants() As Object, K As Integer, j As Integer, Ris As Boolean

        vowels = New Object() {"A", "E", "I", "O", "U"}
        Consonants = New Object() {"B", "C", "D", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "V", "W", "X", "Y", "Z"}

        'Cerca prima le consonanti
        vette = Maiusc(snome)
        Ris = False
        ' No comparison is made unless the stored code was accepted as an exact PersonaFisica
        ' code; otherwise the result stays False.
        If m_bPersonaFisica And m_bEsatto Then
            For i = 1 To Len(Trim(vette))
                If (Mid(vette, i, 1) <> "") And (Mid(vette, i, 1) <> "'") Then
                    With Me
                        For K = LBound(Consonants) To UBound(Consonants)
                            Carapp = Consonants(K)
                            If (Mid(vette, i, 1) = Carapp) AndAlso (Contranom < 20) Then
                                Contranom = Contranom + 1
                                appoNome = appoNome + Mid(vette, i, 1)
                                K = 22
                            End If
                        Next K
                    End With
                End If
            Next

            For i = 1 To Len(Trim(vette))
                If (Mid(vette, i, 1) <> "") And (Mid(vette, i, 1) <> "'") Then
                    With Me
                        For j = LBound(vowels) To UBound(vowels)
                            Carapp = vowels(j)
                            If ((Mid(vette, i, 1) = Carapp) AndAlso (ContraVowels < 20)) Then
                                ContraVowels = ContraVowels + 1
                                TotVowels = TotVowels + Mid(vette, i, 1)
                                j = 6
                            End If
                        Next j
                    End With
                End If
            Next

            Select Case Contranom
                Case 0
                    If ContraVowels > 2 Then
                        totnome = totnome + Mid(TotVowels, 1, 1)
                        totnome = totnome + Mid(TotVowels, 2, 1)
                        totnome = totnome + Mid(TotVowels, 3, 1)
                    Else
                        totnome = totnome + Mid(TotVowels, 1, 1)
                        totnome = totnome + Mid(TotVowels, 2, 1)
                        totnome = totnome + "X"
                    End If
                Case 1
                    If ContraVowels > 1 Then
                        totnome = totnome + Mid(appoNome, 1, 1)
                        totnome = totnome + Mid(TotVowels, 1, 1)
                        totnome = totnome + Mid(TotVowels, 2, 1)
                    Else
                        totnome = totnome + Mid(appoNome, 1, 1)
                        totnome = totnome + Mid(TotVowels, 1, 1)
                        totnome = totnome + "X"
                    End If
                Case 2
                    If ContraVowels > 0 Then
                        totnome = totnome + Mid(appoNome, 1, 1)
                        totnome = totnome + Mid(appoNome, 2, 1)
                        totnome = totnome + Mid(TotVowels, 1, 1)
                    Else
                        totnome = totnome + Mid(appoNome, 1, 1)
                        totnome = totnome + Mid(appoNome, 2, 1)
                        totnome = totnome + "X"
                    End If

                ' With exactly three consonants all three are used in order: "MARCO" gives "MRC".
                Case 3
                    totnome = totnome + Mid(appoNome, 1, 1)
                    totnome = totnome + Mid(appoNome, 2, 1)
                    totnome = totnome + Mid(appoNome, 3, 1)
                ' With four or more consonants the second one is skipped: "FRANCESCO" has F, R, N,
                ' C, S, C and gives F, N, C = "FNC".
                Case Else
                    totnome = totnome + Mid(appoNome, 1, 1)
                    totnome = totnome + Mid(appoNome, 3, 1)
                    totnome = totnome + Mid(appoNome, 4, 1)
            End Select

            ' Positions 4-6 of the code carry the name group, after the three surname characters.
            If Mid(totnome, 1, 3) = Mid(m_sCodFisc, 4, 3) Then Ris = True
        End If
        Return Ris

    End Function
#End Region

#Region "Metodi Privati"

    ''' <summary>
    ''' Returns the trimmed input in uppercase, with each lowercase accented vowel replaced by its
    ''' plain capital followed by an apostrophe, so "Niccolò" becomes "NICCOLO'".
    ''' </summary>
    Private Function Maiusc(ByVal Nome As String) As String
        Dim Appo As String, car As String, Ctr As Integer, Appo2 As Integer, Lun As Integer

        Lun = Len(Trim(Nome))

        ' The buffer is twice the length because each accented vowel takes two characters; the
        ' Trim at the end removes the unused trailing spaces.
        Appo = Space(Lun * 2)
        Appo2 = 0
        For Ctr = 1 To Lun
            Appo2 = Appo2 + 1
            car = Mid(Trim(Nome), Ctr, 1)

            Select Case car
                Case "à"
                    Mid(Appo, Appo2, 1) = "A"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                Case "è"
                    Mid(Appo, Appo2, 1) = "E"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                Case "é"
                    Mid(Appo, Appo2, 1) = "E"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                Case "ì"
                    Mid(Appo, Appo2, 1) = "I"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                Case "ò"
                    Mid(Appo, Appo2, 1) = "O"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                Case "ù"
                    Mid(Appo, Appo2, 1) = "U"
                    Appo2 = Appo2 + 1
                    Mid(Appo, Appo2, 1) = "'"

                ' Any other character, including an uppercase accented vowel, just goes through
                ' UCase and so matches neither letter list in the callers.
                Case Else
                    Mid(Appo, Appo2, 1) = UCase(car)

            End Select
        Next
        Maiusc = Trim(Appo)

    End Function

    ''' <summary>
    ''' Maps the month letter at position 9 of the digit-only copy to a two-digit month;
    ''' VerCodiceFisica already limits that position to these twelve letters.
    ''' </summary>
    Private Function Mese() As String
        Select Case Mid(m_sAppoCodFisc, 9, 1)
            Case "A"
                Mese = "01"
            Case "B"
                Mese = "02"
            Case "C"
                Mese = "03"
            Case "D"
                Mese = "04"
            Case "E"
                Mese = "05"
            Case "H"
                Mese = "06"
            Case "L"
                Mese = "07"
            Case "M"
                Mese = "08"
            Case "P"
                Mese = "09"
            Case "R"
                Mese = "10"
            Case "S"
                Mese = "11"
            Case "T"
                Mese = "12"
            ' "00" is returned for any other letter; DateSerial would turn month 0 into December
            ' of the year before.
            Case Else
                Mese = "00"
        End Select
    End Function

    ''' <summary>
    ''' Women's codes add 40 to the day, so for example "45" gives "05" and "12" stays "12".
    ''' </summary>
    Private Function Giorno() As String
        Dim Appoggio As Integer

        Appoggio = Val(Mid(m_sAppoCodFisc, 10, 2))
        If Appoggio > 40 Then Appoggio = Appoggio - 40
        Giorno = Format(Appoggio, "00")
    End Function

    ''' <summary>
    ''' Returns the code with each substitution letter in positions 7-8, 10-11 and 13-15 replaced by
    ''' its digit; positions 9 and 12 always keep their letters.
    ''' </summary>
    Private Function TrasformaOmocodice(ByVal sCodFisc As String) As String

        ''''''''''''''''CAMBIO LE LETTERE IN NUMERI GIUSTI DATO CHE E' OMOCODICE
        Dim i As Integer, Carat As String, Carat1 As String, CorrCarat As Integer
        Dim Delle_Lettere_Ammesse As String, Delle_Cifre_Ammesse As String
        TrasformaOmocodice = sCodFisc
        ' A letter's 1-based position in this string selects the digit at the same position in the
        ' next one, so L becomes 0, Q becomes 4 and V becomes 9.
        Delle_Lettere_Ammesse = "LMNPQRSTUV"
        Delle_Cifre_Ammesse = "0123456789"

        i = 7
        Do
            If Not MyIsNumeric(Mid(TrasformaOmocodice, i, 1)) Then

                Carat = UCase(Mid(TrasformaOmocodice, i, 1))

                CorrCarat = InStr(Delle_Lettere_Ammesse, Carat, CompareMethod.Binary)
                If CorrCarat <> 0 Then
                    ' A letter outside the list is left in place; after SeOmocodice has passed,
                    ' none remains in these positions.
                    Mid(TrasformaOmocodice, i, 1) = Mid(Delle_Cifre_Ammesse, CorrCarat, 1)
                End If
            End If
            i = i + 1
        Loop Until i > 8

        i = 10
        Do
            If Not MyIsNumeric(Mid(TrasformaOmocodice, i, 1)) Then
                Carat = UCase(Mid(TrasformaOmocodice, i, 1))

                CorrCarat = InStr(Delle_Lettere_Ammesse, Carat, CompareMethod.Binary)
                If CorrCarat <> 0 Then
                    Mid(TrasformaOmocodice, i, 1) = Mid(Delle_Cifre_Ammesse, CorrCarat, 1)
                End If
            End If
            i = i + 1
        Loop Until i > 11
        i = 13
        Do
            If Not MyIsNumeric(Mid(TrasformaOmocodice, i, 1)) Then
                Carat = UCase(Mid(TrasformaOmocodice, i, 1))

                CorrCarat = InStr(Delle_Lettere_Ammesse, Carat, CompareMethod.Binary)
                If CorrCarat <> 0 Then

                    Mid(TrasformaOmocodice, i, 1) = Mid(Delle_Cifre_Ammesse, CorrCarat, 1)
                End If
            End If
            i = i + 1
        Loop Until i > 15
    End Function

    ''' <summary>
    ''' Applies a Luhn-style check to an 11-digit code: digits 1,3,5,7,9 are added as they are,
    ''' while digits 2,4,6,8,10 are doubled and have their digits summed. The check digit is 10
    ''' minus the last digit of the total, with 10 written as 0.
    ''' </summary>
    Private Function VerCodiceGiuridica(ByVal sCodFisc) As Boolean
        Dim Appvalore As Integer, i As Integer, nn As Integer, pp As Integer, m_nTotCarDispPari As Integer
        Dim p As Integer
        Dim roo As Boolean
        roo = False
        If MyIsNumeric(sCodFisc) Then
            If Len(Trim(sCodFisc)) = 11 Then
                pp = 1
                nn = 2
                For i = 1 To 5
                    Appvalore = Mid(sCodFisc, pp, 1)
                    m_nTotCarDispPari = m_nTotCarDispPari + Val(Appvalore)
                    pp = pp + 2
                Next

                ' A doubled digit above 9 adds 1 plus its units digit, so 8 doubled is 16 and adds
                ' 1 + 6 = 7.
                For i = 1 To 5
                    Appvalore = Mid(sCodFisc, nn, 1)
                    p = Format(Val(Appvalore * 2), "00")

                    If p > 9 Then
                        m_nTotCarDispPari = m_nTotCarDispPari + 1
                        p = p - 10
                    End If
                    m_nTotCarDispPari = m_nTotCarDispPari + p
                    nn = nn + 2
                Next

                ' For "12345678903", the odd digits sum to 25 and the doubled even digits give
                ' 4+8+3+7+0 = 22, for a total of 47. Then 10 - 7 = 3, which matches digit 11. The
                ' total can be at most 90, so two digits always hold it.
                p = 10 - Mid(Format(m_nTotCarDispPari, "00"), 2, 1)
                ' A total ending in 0 gives p = 10, whose second digit "0" is the expected check
                ' digit.
                If Val(Mid(Format(p, "00"), 2, 1)) = Val(Mid(sCodFisc, 11, 1)) Then roo = True
            End If
        End If
        m_bPersonaGiuridica = roo
        Return roo
    End Function

    ''' <summary>
    ''' Returns True only if every non-numeric character in positions 7-8, 10-11 and 13-15 belongs
    ''' to the substitution alphabet; the setter calls it only when at least one of them is
    ''' non-numeric.
    ''' </summary>
    Private Function SeOmocodice(ByVal sCodFisc As String) As Boolean
        '''''La prima parte del codice fiscale e solo quella senza il cognome e nome
        Dim PARTE As String, i As Integer
        Dim Delle_Lettere_Ammesse As String
        Dim Carat As String, CorrCarat As Integer, Esatto As Boolean
        Delle_Lettere_Ammesse = "LMNPQRSTUV"
        PARTE = Mid(sCodFisc, 7, 2)
        PARTE = PARTE + Mid(sCodFisc, 10, 2)
        PARTE = PARTE + Mid(sCodFisc, 13, 3)
        Esatto = False
        For i = 1 To Len(PARTE)
            If Not MyIsNumeric(Mid(PARTE, i, 1)) Then
                Carat = UCase(Mid(PARTE, i, 1))
                CorrCarat = InStr(Delle_Lettere_Ammesse, Carat, CompareMethod.Binary)
                ' A valid letter sets True, but any later invalid letter sets False and stops the
                ' scan, so a single bad character decides the result.
                If CorrCarat <> 0 Then
                    Esatto = True
                Else
                    Esatto = False
                    Exit For
                End If
            End If
        Next
        Return Esatto
    End Function

    ''' <summary>
    ''' m_bPersonaFisica starts True, so every input counts as a PersonaFisica code until the setter
    ''' finds exactly 11 numeric characters.
    ''' </summary>
    Private Sub Inizializza()
        m_bPersonaFisica = True
        m_bPersonaGiuridica = False
        m_bVaticano = False
        m_bEsatto = False
        m_bInaccettabile = False
        m_bOmocodice = False
        m_bDecodificateInformazioni = False
        m_sSesso = ""
        m_dDataNascita = CDateZero
    End Sub

    ''' <summary>
    ''' Returns True only for 16 characters with letters at positions 1-6, 9 and 12 and a matching
    ''' check letter at position 16. Characters 1-15 are weighted by position and summed, and the
    ''' sum mod 26 selects the expected letter.
    ''' </summary>
    Private Function VerCodiceFisica(ByVal sCodFisc As String) As Boolean
        Dim Risultato As Integer, Cifra As String, Elemento As String, Lettera As String
        Dim Pos_Car_Array_pari As Integer, Pos_Car_Array_Dispari As Integer, CIFRA1 As Integer
        Dim Pos_Car_Array As Integer, j As Integer, Appo As String, controllo As Boolean
        Dim CHR As Integer

        ' Each entry is one character followed by two two-digit values. The first value is added
        ' when the character sits at an odd position (1,3,...,15) and the second when it sits at
        ' an even position (2,...,14). Digits and letters both appear because either may occur in
        ' these positions.
        Dim Valori_Cifre_Pari() As Object = New Object() {"A0100", "00100", "B0001", "10001", "C0502", "20502", "D0703", "30703", _
                                                          "E0904", "40904", "F1305", "51305", "G1506", "61506", "H1707", "71707", _
                                                          "I1908", "81908", "J2109", "92109", "K0210", "L0411", "M1812", "N2013", _
                                                          "O1114", "P0315", "Q0616", "R0817", "S1218", "T1419", "U1620", "V1021", _
                                                          "W2222", "X2523", "Y2424", "Z2325"}

        ' Each entry pairs a letter with a remainder from 00 to 25 and turns the weighted sum mod
        ' 26 into the expected check letter.
        Dim Valori_Cifre_Dispari() As Object = New Object() {"A00", "B01", "C02", "D03", "E04", "F05", "G06", "H07", "I08", "J09", "K10", "L11", "M12", _
                                                            "N13", "O14", "P15", "Q16", "R17", "S18", "T19", "U20", "V21", "W22", "X23", "Y24", "Z25"}

        VerCodiceFisica = False
        controllo = True
        sCodFisc = UCase(sCodFisc)

        If Len(Trim(sCodFisc)) <> 16 Then Exit Function
        Appo = Mid(sCodFisc, 1, 6)
        Appo = Appo + Mid(sCodFisc, 12, 1)
        VerCodiceFisica = True
        ' Positions 1-6 and 12 must be uppercase A-Z by character code (65-90).
        For CHR = 1 To 7
            If Asc(Mid(Appo, CHR, 1)) < 65 Or Asc(Mid(Appo, CHR, 1)) > 90 Then
                VerCodiceFisica = False
                Exit For
            End If
        Next

        If VerCodiceFisica Then
            ' Position 9 must be one of the twelve month letters that Mese also maps.
            Select Case UCase(Mid(sCodFisc, 9, 1))
                Case "A", "B", "C", "D", "E", "H", "L", "M", "P", "R", "S", "T"
                    VerCodiceFisica = True
                Case Else
                    VerCodiceFisica = False
            End Select
        End If
        If VerCodiceFisica Then

            VerCodiceFisica = False
            Pos_Car_Array = 1
            Pos_Car_Array_pari = 2
            CIFRA1 = 1
            Do
                Cifra = Mid(sCodFisc, Pos_Car_Array, 1)
                Dim i As Integer
                For i = LBound(Valori_Cifre_Pari) To UBound(Valori_Cifre_Pari)
                    Elemento = Valori_Cifre_Pari(i)
                    If Cifra = Mid(Elemento, 1, 1) Then
                        Risultato = Risultato + Val(Mid(Elemento, 2, 2))
                        controllo = False
                        Pos_Car_Array = Pos_Car_Array + 2
                        Exit For
                    End If
                Next
                ' A character missing from the table leaves controllo True, so the loop ends and
                ' the function keeps its False result.
                If controllo Then Exit Do
                ' The loop stops after the eighth odd position (15), so the even positions covered
                ' are 2 to 14; position 16 holds the check letter itself.
                If CIFRA1 = 8 Then Exit Do
                controllo = True
                Cifra = Mid(sCodFisc, Pos_Car_Array_pari, 1)
                With Me
                    Dim iii As Integer
                    For iii = LBound(Valori_Cifre_Pari) To UBound(Valori_Cifre_Pari)
                        Elemento = Valori_Cifre_Pari(iii)
                        If Cifra = Mid(Elemento, 1, 1) Then
                            Risultato = Risultato + Val(Mid(Elemento, 4, 2))
                            controllo = False
                            Pos_Car_Array_pari = Pos_Car_Array_pari + 2
                            Exit For
                        End If
                    Next
                    If controllo Then Exit Do
                End With
                CIFRA1 = CIFRA1 + 1
            Loop While CIFRA1 <= 8
            If Not controllo Then
                controllo = True
                ' Mod 26 keeps the sum between 0 and 25; the Format to "00" and the conversion
                ' back to Integer leave the value unchanged.
                Risultato = Format(Risultato Mod 26, "00")
                For j = LBound(Valori_Cifre_Dispari) To UBound(Valori_Cifre_Dispari)
                    Lettera = Valori_Cifre_Dispari(j)
                    If Risultato = Val(Mid(Lettera, 2, 2)) Then
                        Cifra = Mid(Lettera, 1, 1)
                        controllo = False
                        Exit For
                    End If
                Next
            End If

            If Not controllo Then
                ' The expected letter must equal the sixteenth character for the code to be
                ' accepted.
                If Cifra = Mid(sCodFisc, 16, 1) Then VerCodiceFisica = True
            End If
        End If
    End Function
#End Region

#Region "Proprieta' che riguardano la data Di nascita e il Sesso"

    ''' <summary>
    ''' True only when the input was too short: under 11 characters, or 11 to 15 characters on the
    ''' PersonaFisica path.
    ''' </summary>
    Public ReadOnly Property Inaccettabile() As Boolean
        Get
            Return m_bInaccettabile
        End Get
    End Property

    ''' <summary>
    ''' Returns CDateZero when the code is not an exact PersonaFisica code.
    ''' </summary>
    Public ReadOnly Property DataNascita() As Date
        Get
            If m_bDecodificateInformazioni = False Then
                DecodificaInformazioni()
            End If

            Return m_dDataNascita
        End Get
    End Property

    Private Sub DecodificaInformazioni()
        ' When the condition fails, the flag stays False, so each later read checks again and
        ' keeps returning the reset values.
        If m_bPersonaFisica And m_bEsatto Then
            m_sSesso = DeterminaSesso()
            m_dDataNascita = DeterminaData()
            m_bDecodificateInformazioni = True
        End If
    End Sub

    Private Function DeterminaSesso() As String
        ' Reads the day digits of the digit-only copy; a value over 40 marks a woman's code.
        If Val(Mid(m_sAppoCodFisc, 10, 2)) > 40 Then
            DeterminaSesso = "F"
        Else
            DeterminaSesso = "M"
        End If

    End Function

#End Region

    ''' <summary>
    ''' Creates a new Utility for each call and returns its answer; callers pass both whole strings
    ''' and single characters.
    ''' </summary>
    Private Function MyIsNumeric(ByVal Valore) As Boolean
        Dim Utility As Utility
        Utility = New Utility
        Return Utility.MyIsNumeric(Valore)

    End Function

End Class
