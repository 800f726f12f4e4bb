' Decides whether a week number belongs to a reporting month, using Sunday-first week numbering
' where week 1 holds 1 January. The public methods parse a "yyyy-MM" or "yyyy-MM-dd" string and
' set Anno, Mese and the Inizio–Fine range, adjusting the range for hire or termination days. They
' then set flags and call SettimanaValida. SettimanaValida gets a week list from
' ConfiguraSettimane, and the flags decide which builder fills that list. All methods share the
' instance fields, so each call overwrites the range left by the previous one.
Imports System.Threading
Imports System.Globalization

Public Class GestoreSettimane

    ''' <summary>
    ''' Year and month come from characters 1–4 and 6–7 of the period string through implicit
    ''' string-to-Integer conversion, so "2021-01" gives 2021 and 1.
    ''' </summary>
    Private Anno As Integer = 0
    Private Mese As Integer = 0
    ''' <summary>
    ''' Week number that SettimanaValida looks for in the built list.
    ''' </summary>
    Private Settimana As Integer = 0
    Private Giorno As Integer = 0
    ''' <summary>
    ''' Range that every week-list builder reads; the day and week counters also overwrite it.
    ''' </summary>
    Private Inizio As Date
    Private Fine As Date
    Private InizioCommessa As Date
    Private AACommessa As Integer
    Private MMCommessa As Integer
    Private GGCommessa As Integer
    Private Compatibile As Boolean = False
    ''' <summary>
    ''' ConfiguraSettimane checks SettimanaDenuncia before SettimanaLavDomicilio, and nothing here
    ''' sets either back to False.
    ''' </summary>
    Private SettimanaDenuncia As Boolean = False
    Private SettimanaLavDomicilio As Boolean = False
    ''' <summary>
    ''' Only when both are True does ConfiguraSettimane use SettimaneAssLice; SettimanaMese leaves
    ''' them as an earlier call on this instance set them.
    ''' </summary>
    Private bAssunto As Boolean
    Private bLicenziato As Boolean

    ''' <summary>
    ''' Checks IdSettimana against the full month; for "2021-01" the weeks are 1 to 6.
    ''' </summary>
    Public Function SettimanaMese(ByVal IdSettimana As Integer, ByVal AnnoMese As String) As Boolean


        Dim QuanteSettimane As Integer = 0
        Settimana = IdSettimana
        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)
        Inizio = DateSerial(Anno, Mese, 1)
        ' Day 0 of the next month is the last day of this one; for Mese 12, DateSerial(Anno, 13,
        ' 0) gives 31 December.
        Fine = DateSerial(Anno, Mese + 1, 0)
        SettimanaDenuncia = True
        Compatibile = SettimanaValida()
        Return Compatibile

    End Function
    'subroutines overloading
    Public Function SettimanaMeseConAss(idSettimana As Integer, AnnoMese As String, sAssunzione As Integer) As Boolean

        Dim QuanteSettimane As Integer = 0
        Dim giorno As Integer = 0
        Dim SettimaneLicenziato As Integer = 0
        bAssunto = False
        bLicenziato = False
        giorno = sAssunzione
        SettimaneLicenziato = 0

        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)
        Settimana = idSettimana
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)

        ' A hire day of 0 or 1 keeps the range starting on the 1st.
        If sAssunzione <> 0 And sAssunzione <> 1 Then

            Inizio = DateSerial(Anno, Mese, sAssunzione)
        End If

        ' bLicenziato stays False, so SettimaneMese runs from the hire week to the month's last
        ' week; a hire on 20 January 2021 gives weeks 4, 5 and 6.
        bAssunto = True
        SettimanaDenuncia = True
        Compatibile = SettimanaValida()
        Return Compatibile


    End Function

    Public Function SettimanaMeseConCess(idSettimana As Integer, AnnoMese As String, sLicenziamento As Integer) As Boolean

        Dim QuanteSettimane As Integer = 0
        Dim giorno As Integer = 0
        Dim SettimaneLicenziato As Integer = 0
        bAssunto = False
        bLicenziato = False
        giorno = 0
        SettimaneLicenziato = sLicenziamento

        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)
        Settimana = idSettimana
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)
        Dim giorno_end As Integer = DatePart(DateInterval.Day, Fine)

        ' A termination on the month's last day keeps Fine; any other day moves Fine to that day,
        ' so the range ends in the termination week.
        If sLicenziamento = giorno_end Then

        Else

            Fine = DateSerial(Anno, Mese, sLicenziamento)
        End If

        bLicenziato = True
        SettimanaDenuncia = True
        'CONFRONTO LICENZIAMENTO CON FINE
        Compatibile = SettimanaValida()
        Return Compatibile


    End Function

    ''' <summary>
    ''' Handles both a hire day and a termination day in the same month; the hire day may fall after
    ''' the termination day.
    ''' </summary>
    Public Function SettimanaMeseConAssCess(idSettimana As Integer, AnnoMese As String, sAssunzione As Integer, sLicenziamento As Integer) As Boolean
        Dim QuanteSettimane As Integer = 0
        Dim giorno As Integer = 0
        Dim SettimaneLicenziato As Integer = 0
        bAssunto = False
        bLicenziato = False
        giorno = sAssunzione
        SettimaneLicenziato = sLicenziamento


        Settimana = idSettimana
        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)

        If sAssunzione <> 0 And sAssunzione <> 1 Then
            Inizio = DateSerial(Anno, Mese, sAssunzione)

        End If

        If sLicenziamento = DatePart(DateInterval.Day, Fine) Then

        Else
            Fine = DateSerial(Anno, Mese, sLicenziamento)
        End If

        ' With both flags set, SettimaneAssLice builds the list, including the split case where
        ' Inizio is later than Fine.
        bAssunto = True
        bLicenziato = True
        SettimanaDenuncia = True
        Compatibile = SettimanaValida()
        Return Compatibile


    End Function


    ''' <summary>
    ''' Counts days inclusively between two "yyyy-MM-dd" strings parsed by position; "2021-01-01" to
    ''' "2021-01-31" gives 30 + 1 = 31.
    ''' </summary>
    Public Function QuantiGiorni(Dal As String, Al As String) As Integer
        Dim iQuantiGiorni As Integer = 0
        Dim sInizioAnno As Integer = 0
        Dim sFineAnno As Integer = 0
        Dim sInizioMese As Integer = 0
        Dim sFineMese As Integer = 0
        Dim sInizioGiorno As Integer = 0
        Dim sFineGiorno As Integer = 0

        sFineMese = 0
        sFineAnno = 0
        sFineGiorno = 0


        sInizioAnno = Mid(Dal, 1, 4)
        sInizioMese = Mid(Dal, 6, 2)
        sInizioGiorno = Mid(Dal, 9, 2)

        sFineAnno = Mid(Al, 1, 4)
        sFineMese = Mid(Al, 6, 2)
        sFineGiorno = Mid(Al, 9, 2)

        Inizio = DateSerial(sInizioAnno, sInizioMese, sInizioGiorno)
        Fine = DateSerial(sFineAnno, sFineMese, sFineGiorno)
        iQuantiGiorni = DateDiff(DateInterval.Day, Inizio, Fine) + 1

        Return iQuantiGiorni


    End Function
    ''' <summary>
    ''' Counts the Sunday-started calendar weeks touched by the two dates, counting both end weeks.
    ''' </summary>
    Public Function QuanteSettimane(Dal As String, Al As String) As Integer

        Dim iQuanteSettimane As Long
        Dim sInizioAnno As Integer = 0
        Dim sFineAnno As Integer = 0
        Dim sInizioMese As Integer = 0
        Dim sFineMese As Integer = 0
        Dim sInizioGiorno As Integer = 0
        Dim sFineGiorno As Integer = 0
        Try
            sFineMese = 0
            sFineAnno = 0
            sFineGiorno = 0
            sInizioAnno = 0
            sInizioMese = 0
            sInizioGiorno = 0

            sInizioAnno = Mid(Dal, 1, 4)
            sInizioMese = Mid(Dal, 6, 2)
            sInizioGiorno = Mid(Dal, 9, 2)

            sFineAnno = Mid(Al, 1, 4)
            sFineMese = Mid(Al, 6, 2)
            sFineGiorno = Mid(Al, 9, 2)

            Inizio = DateSerial(sInizioAnno, sInizioMese, sInizioGiorno)
            Fine = DateSerial(sFineAnno, sFineMese, sFineGiorno)
            ' DateDiff by WeekOfYear counts the Sundays crossed; from 1 to 31 January 2021 it
            ' crosses 3, 10, 17, 24 and 31, so the result is 5 + 1 = 6.
            iQuanteSettimane = DateDiff(DateInterval.WeekOfYear, Inizio, Fine) + 1

        Catch ex As Exception

        End Try

        ' A parse or date error is swallowed, so the result stays 0.
        Return iQuanteSettimane

    End Function
    ''' <summary>
    ''' Uses the same week count as QuanteSettimane over the whole month; "2021-01" gives 6.
    ''' </summary>
    Public Function QuanteSettimaneMese(AnnoMese As String) As Integer

        Dim iQuanteSettimane As Integer
        Dim QuanteSettimane As Integer = 0
        Dim sInizioAnno As Integer = 0
        Dim sFineAnno As Integer = 0
        Dim sInizioMese As Integer = 0
        Dim sFineMese As Integer = 0
        Dim sInizioGiorno As Integer = 0
        Dim sFineGiorno As Integer = 0

        sFineMese = 0
        sFineAnno = 0
        sFineGiorno = 0
        sInizioAnno = 0
        sInizioMese = 0
        sInizioGiorno = 0

        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)

        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)


        iQuanteSettimane = DateDiff(DateInterval.WeekOfYear, Inizio, Fine) + 1
        Return iQuanteSettimane

    End Function
    ''' <summary>
    ''' Accepts IdSettimana if it falls between the week the job starts and the week the reporting
    ''' month ends. The InizioCommessa parameter here is a string and hides the Date field of the
    ''' same name.
    ''' </summary>
    Public Function SettimanaLavoratoriDomicilio(IdSettimana As Integer, InizioCommessa As String, AnnoMese As String) As Boolean
        '''' controllo compatibilità settimana con INIZIO commessa e al massimo 53

        Dim NumSettimane As Integer = 0
        Dim Risp As Boolean = False
        Settimana = IdSettimana
        Anno = Mid(AnnoMese, 1, 4)
        Mese = Mid(AnnoMese, 6, 2)
        'Inizio commessa
        AACommessa = Mid(InizioCommessa, 1, 4)
        MMCommessa = Mid(InizioCommessa, 6, 2)
        GGCommessa = Mid(InizioCommessa, 9, 2)

        Inizio = DateSerial(AACommessa, MMCommessa, GGCommessa)
        Fine = DateSerial(Anno, Mese + 1, 0)
        SettimanaLavDomicilio = True
        ' QuanteSettimane parses the formatted dates back and rewrites Inizio and Fine with the
        ' same values.
        NumSettimane = QuanteSettimane(Format(Inizio, "yyyy-MM-dd"), Format(Fine, "yyyy-MM-dd"))
        ' A span longer than 53 weeks covers every week number, so any IdSettimana is accepted.
        If NumSettimane > 53 Then
            Risp = True
        Else
            If AACommessa = Anno Then
                If IdSettimana >= GetIdSettimanabyGG(GGCommessa, AACommessa.ToString & "-" & Format(MMCommessa, "00")) And IdSettimana <= GetIdSettimanabyGG(DateAndTime.Day(Fine), AnnoMese) Then
                    Risp = True
                End If
            Else
                ' Across a year boundary the range wraps. For a job starting 2020-12-15 (week 51)
                ' and a report month of "2021-01" (ending in week 6), any week of 51 or more, or
                ' of 6 or less, is accepted.
                If IdSettimana >= GetIdSettimanabyGG(GGCommessa, AACommessa.ToString & "-" & Format(MMCommessa, "00")) Or IdSettimana <= GetIdSettimanabyGG(DateAndTime.Day(Fine), AnnoMese) Then
                    Risp = True

                End If
            End If
        End If
        Return Risp


    End Function

    ''' <summary>
    ''' Searches the configured week list for Settimana and returns False if it is missing.
    ''' </summary>
    Private Function SettimanaValida() As Boolean

        Dim i As Integer = 0
        Dim ret As Boolean = False

        Dim idxSettimanaValida() As Integer

        idxSettimanaValida = ConfiguraSettimane()

        For i = 0 To UBound(idxSettimanaValida)

            ' Builders using fixed-size arrays leave unused slots at 0, and real week numbers
            ' start at 1, so 0 marks the end.
            If idxSettimanaValida(i) = 0 Then Exit For

            If idxSettimanaValida(i) = Me.Settimana Then
                ret = True
                Exit For
            End If

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Picks the week-list builder from the flags that the public methods set.
    ''' </summary>
    Private Function ConfiguraSettimane() As Array

        Dim iWeek As Integer = 0
        Dim iSettimane() As Integer
        Dim iLastWeek As Integer = 0
        iWeek = 0

        If SettimanaDenuncia Then

            '''' calcolo l'intervallo di settimane abitualmente indicizzate con l' ID
            If bAssunto And bLicenziato Then
                iSettimane = SettimaneAssLice()
            Else
                iSettimane = SettimaneMese()
            End If

        ElseIf Me.SettimanaLavDomicilio Then
            '''' calcolo l'intervallo di settimane indicizzate con l'ID per il Lavoro a Domicilio
            iSettimane = SettimaneLavDom()

        End If
        Return iSettimane

    End Function

    ''' <summary>
    ''' Returns the month's week numbers directly and sets Anno, Mese, Inizio and Fine as a side
    ''' effect.
    ''' </summary>
    Public Function SettimaneDelMese(AnnoMeseDenuncia As String) As Array

        Dim iSettimane() As Integer
        Anno = Mid(AnnoMeseDenuncia, 1, 4)
        Mese = Mid(AnnoMeseDenuncia, 6, 2)
        Inizio = DateSerial(Anno, Mese, 1)
        Fine = DateSerial(Anno, Mese + 1, 0)

        iSettimane = SettimaneMese()

        Return iSettimane

    End Function

    ''' <summary>
    ''' Lists consecutive week numbers from Inizio's week to Fine's week, growing the array one slot
    ''' at a time.
    ''' </summary>
    Private Function SettimaneMese() As Array
        Dim iWeek As Integer
        Dim i As Integer = 0
        Dim iSettimane() As Integer
        Dim LastWeek As Integer = 0
        iWeek = 0
        ''''
        '''' calcolo l'intervallo di settimane abitualmente indicizzate con l' ID 
        ''''
        i = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        LastWeek = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        Dim WeekBuffer As Integer = LastWeek - i
        For iWeek = 0 To WeekBuffer
            If i <= LastWeek Then
                ReDim Preserve iSettimane(iWeek)
                iSettimane(iWeek) = i
                i = i + 1
            End If
        Next

        Return iSettimane
    End Function
    ''' <summary>
    ''' Builds at most seven week numbers, and 0 fills any unused slot.
    ''' </summary>
    Private Function SettimaneAssLice() As Array

        Dim iSettimane(6) As Integer
        Dim iSettimaneDenAss(6) As Integer
        Dim iSettimaneDenLice(6) As Integer
        Dim LastWeek As Integer = 0
        Dim Buffer As Integer = 0
        Dim i As Integer = 0
        Dim iPos As Integer = 0
        Dim sOk As Boolean = False
        Dim wAssOk As Boolean = False
        LastWeek = 0
        Buffer = 0
        i = 0
        iPos = 0
        Dim DataInizio As Date
        Dim DataFine As Date
        '
        'mi baso sulla data di inizio e fine attuali e quindi sulla settimana se riguardano
        'LICENZIAMENTO
        '
        If Inizio > Fine Then

            ' When the hire day falls after the termination day, the list joins two pieces: month
            ' start to termination week, then hire week to month end.
            DataInizio = DateSerial(Anno, Mese, 1)
            DataFine = DateSerial(Anno, Mese + 1, 0)
            LastWeek = DatePart(DateInterval.WeekOfYear, DataInizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

            For wLice As Integer = LastWeek To Buffer
                iSettimaneDenLice(i) = wLice
                i = i + 1
            Next
            LastWeek = 0
            Buffer = 0
            i = 0
            '
            'mi baso sulle settimane relative in base alle date impostate
            '

            'assunzione
            LastWeek = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, DataFine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            For wAss As Integer = LastWeek To Buffer
                iSettimaneDenAss(i) = wAss
                i = i + 1
            Next

            i = 0
            ' Copies the termination weeks until the first 0, then the hire weeks until their
            ' first 0. Hire on the 20th and termination on the 5th of January 2021 gives {1,2} and
            ' {4,5,6}, merged into 1,2,4,5,6, so week 3 is left out.
            Do While wAssOk = False Or sOk = False

                If sOk = False Then

                    If iSettimaneDenLice(i) = 0 Then
                        sOk = True
                        i = 0
                    Else
                        iSettimane(iPos) = iSettimaneDenLice(i)
                        i = i + 1
                        iPos = iPos + 1
                    End If
                Else
                    If wAssOk = False Then
                        If iSettimaneDenAss(i) = 0 Then
                            wAssOk = True
                            i = 0
                        Else
                            iSettimane(iPos) = iSettimaneDenAss(i)
                            i = i + 1
                            iPos = iPos + 1
                        End If
                    End If
                End If

            Loop

        Else
            ' The normal order lists the weeks from hire to termination, filling at most six
            ' slots.
            LastWeek = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            For iPos = 1 To 6
                If LastWeek <= Buffer Then
                    iSettimane(iPos - 1) = LastWeek
                    LastWeek = LastWeek + 1
                End If
            Next

        End If

        Return iSettimane
    End Function
    ''' <summary>
    ''' Builds the weeks of a home-work job; a job started in an earlier year gets its start year's
    ''' tail weeks, then the report year's weeks.
    ''' </summary>
    Private Function SettimaneLavDom() As Array

        Dim ZeroCommessa As Date
        Dim i As Integer
        Dim ZeroDenuncia As Date
        Dim LastWeek As Integer = 0
        Dim iSettimane() As Integer
        Dim Buffer As Integer = 0
        i = 0

        If AACommessa < Anno Then
            ZeroCommessa = DateSerial(AACommessa, 12, 31)    '04/09/2015 era 12/12
            ZeroDenuncia = DateSerial(Anno, 1, 1)

            LastWeek = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, ZeroCommessa, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Dim WeekBuffer2 As Integer = Buffer - LastWeek
            For i = 0 To WeekBuffer2
                If LastWeek <= Buffer Then
                    ReDim Preserve iSettimane(i)
                    iSettimane(i) = LastWeek
                    LastWeek = LastWeek + 1
                End If
            Next
            ' After the loop, i is one past WeekBuffer2, so the second piece starts right after
            ' the first piece.
            Dim iRiparti As Integer = i
            ' riparto da ZeroDenuncia per arrivare a fine Denuncia
            LastWeek = DatePart(DateInterval.WeekOfYear, ZeroDenuncia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Dim WeekBuffer4 As Integer = Buffer - LastWeek
            ' For a start on 2020-12-15 and a report month of "2021-01", the first piece is weeks
            ' 51–53 (WeekBuffer2 = 2) and the second is weeks 1–6 (WeekBuffer4 = 5). The second
            ' piece fills slots 3 to 8.
            Dim iUltima As Integer = WeekBuffer2 + WeekBuffer4 + 1
            For i = iRiparti To iUltima

                If LastWeek <= Buffer Then
                    ReDim Preserve iSettimane(i)
                    iSettimane(i) = LastWeek
                    LastWeek = LastWeek + 1
                End If
            Next

        Else
            LastWeek = DatePart(DateInterval.WeekOfYear, Inizio, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Buffer = DatePart(DateInterval.WeekOfYear, Fine, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Dim WeekBuffer3 As Integer = Buffer - LastWeek
            For i = 0 To WeekBuffer3
                If LastWeek <= Buffer Then
                    ReDim Preserve iSettimane(i)
                    iSettimane(i) = LastWeek
                    LastWeek = LastWeek + 1
                End If
            Next

        End If
        Return iSettimane
    End Function
    ''' <summary>
    ''' Gives the week number of a day in a "yyyy-MM" month. The numbering matches the DatePart
    ''' calls used elsewhere: weeks start on Sunday and the first one holds 1 January.
    ''' </summary>
    Public Function GetIdSettimanabyGG(Giorno As Integer, AnnoMese As String) As Integer
        Dim Anno_Mese As String
        Dim gg As String = Format(Giorno, "00")
        Anno_Mese = Left(AnnoMese, 4) & Right(AnnoMese, 2)
        Dim IdSettimana As Integer

        Dim ci As CultureInfo = Thread.CurrentThread.CurrentCulture

        Try

            ' Switching to en-US makes CurrentCulture.Calendar the Gregorian calendar, whatever
            ' the user's culture is.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

            Dim ciCorrente As CultureInfo
            Dim Data As Date = New DateTime(CInt(Left(Anno_Mese, 4)), CInt(Right(Anno_Mese, 2)), CInt(gg))
            ciCorrente = CultureInfo.CurrentCulture
            IdSettimana = ciCorrente.Calendar.GetWeekOfYear(Data, CalendarWeekRule.FirstDay, DayOfWeek.Sunday)

        Catch ex As Exception
            Throw
        Finally

            ' Restores the caller's culture on both success and error.
            Thread.CurrentThread.CurrentCulture = ci

        End Try


        Return IdSettimana

    End Function

    'Marzo 2016
    Public Function InizioFineSettimana(numsett As Integer, anno As Integer, Optional Mese As Integer = 0) As String

        ' deve ritornare dal al 

        Dim DomenicaPrecLaSettimana As Date
        Dim SabatoFineCorrente As Date
        ' Weekday counts Sunday as 1 and Saturday as 7, so adding 7 − Weekday to 1 January gives
        ' the first Saturday, and each later week adds 7 days. In 2021, 1 January is a Friday (6),
        ' so week 1 ends on 2 January and starts on Sunday 27 December 2020.
        DomenicaPrecLaSettimana = CDate("01/01/" & anno).AddDays(7 - Weekday(CDate("01/01/" & anno)) + (7 * (numsett - 1))).AddDays(-6)
        SabatoFineCorrente = CDate("01/01/" & anno).AddDays(7 - Weekday(CDate("01/01/" & anno)) + (7 * (numsett - 1)))
        'non settimane consecutive tra mesi => senza nemmeno validazione in JS
        If Mese <> 0 Then
            ' With a month given, the Saturday moves back and the Sunday moves forward until both
            ' fall in that month; week 1 of January 2021 becomes 1–2 January.
            While SabatoFineCorrente.Month <> Mese
                SabatoFineCorrente = SabatoFineCorrente.AddDays(-1)
            End While
            While DomenicaPrecLaSettimana.Month <> Mese
                DomenicaPrecLaSettimana = DomenicaPrecLaSettimana.AddDays(1)

            End While
        End If

        ' Returns the start day and end day as two two-digit numbers run together, so week 1 of
        ' January 2021 gives "0102" and week 6 gives "3131".
        Return Format(DateAndTime.Day(DomenicaPrecLaSettimana), "00") & Format(DateAndTime.Day(SabatoFineCorrente), "00")
    End Function


End Class
