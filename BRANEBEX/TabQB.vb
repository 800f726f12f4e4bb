' Loads a set of lookup tables from QuadroB.xml in the application folder and resolves a
' four-character code into a CodUffQB object for a date range. CodUffQB first looks the code up
' directly in the QB table. When no row matches, CercaTraQTC builds the object by splitting the
' code: the first three characters are checked against TIPICONTRIB, and the fourth against the
' QUARTOCAR rows that dv4C keeps after removing incompatible entries. Every object found then gets
' its unit-time limits from GGMAXUN in CalcolaTempoUnitario. dv4C deletes rows from the shared
' QUARTOCAR table, so CodUffQB reverts all tables to their loaded state before each lookup.
Imports System.Data.OleDb
Imports System.Xml
Imports System.IO


Public Class TabQB
	Implements IDisposable
#Region "global dichiarations"
       ''' <summary>
       ''' Holds every table read from the XML file; each Tab_ field below refers to one of its
       ''' tables, and Dispose releases them together.
       ''' </summary>
       Private DS_QB As DataSet
       Private Tab_QB As DataTable 'ABSENCEOFWORK
       Private Tab_TC_ALL As DataTable  'TC_ALL
       Private Tab_TIPICONTRIB As DataTable 'TC_QUAL
       Private Tab_4CAR As DataTable 'REG_DIP
       Private Tab_INCOMPQ4C As DataTable 'INCOMPQUAL4CAR
       Private Tab_INCOMPTC4C As DataTable 'INCOMPTC4CAR
       Private Tab_COMP_QUALTC As DataTable 'QUALTC
       Private Tab_GGMAXUN As DataTable 'TEMPILIMITEUNITARIO

       'definizione dei campi della tab INPS
       Const FLD_TABDMQB_Codice As String = "codice"
       Const FLD_TABDMQB_Dal As String = "dal"
       Const FLD_TABDMQB_Al As String = "al"
       ''' <summary>
       ''' The four mask columns are copied unchanged from a QB row, while codes composed in
       ''' CercaTraQTC set them to "S" instead.
       ''' </summary>
       Const FLD_TABDMQB_MaskNumDip As String = "Mask1"
       Const FLD_TABDMQB_MaskNumGG As String = "Mask2"
       Const FLD_TABDMQB_MaskRetrib As String = "Mask3"
       Const FLD_TABDMQB_MaskSommaAdeb As String = "Mask4"
       Const FLD_TABDMQB_Descr As String = "Descr"
       Const FLD_TABDMQB_Aiuto As String = "txt"
       ''' <summary>
       ''' ValUnMax, ValUnMin and Tipo are read only from GGMAXUN rows, together with that table's
       ''' codice, dal and al.
       ''' </summary>
       Const FLD_TABDMQB_ValUnMax As String = "ValUnMax"
       Const FLD_TABDMQB_ValUnMin As String = "ValUnMin"
       Const FLD_TABDMQB_Tipo As String = "Tipo"
#End Region

#Region "Costruttore"
	Sub New()
           Dim bRes As Boolean = CaricaDataset()
	End Sub
#End Region

#Region "fase di inizializzazione della classe"
	''' <summary>
	''' Reads the file with its inline schema and stores each table in its field. The chain only
	''' needs QB to have rows: once bCaricato is True it stays True, so an empty later table leaves
	''' just its own field Nothing while the others still load. A missing file or table name raises
	''' an exception that is swallowed, leaving every field not yet assigned as Nothing.
	''' </summary>
	Private Function CaricaDataset() As Boolean
           Dim bCaricato As Boolean
		Try
               Dim cSql As String = ""
			Dim cFileXml As String = ""
			'crea il nome del file xml
               cFileXml = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Controlli\XML\QuadroB.xml")
               DS_QB = New DataSet()
               DS_QB.ReadXml(cFileXml, XmlReadMode.ReadSchema)

               If DS_QB.Tables("QB").Rows.Count > 0 Then
                   Tab_QB = DS_QB.Tables("QB")
                   ' AcceptChanges marks the loaded rows as unchanged, so the RejectChanges calls
                   ' in CodUffQB restore exactly this state.
                   Tab_QB.AcceptChanges()
                   bCaricato = True
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("TC_ALL").Rows.Count > 0 Then
                       Tab_TC_ALL = DS_QB.Tables("TC_ALL")
                       Tab_TC_ALL.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("TIPICONTRIB").Rows.Count > 0 Then
                       Tab_TIPICONTRIB = DS_QB.Tables("TIPICONTRIB")
                       Tab_TIPICONTRIB.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("QUARTOCAR").Rows.Count > 0 Then
                       Tab_4CAR = DS_QB.Tables("QUARTOCAR")
                       Tab_4CAR.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("INCOMPQ4C").Rows.Count > 0 Then
                       Tab_INCOMPQ4C = DS_QB.Tables("INCOMPQ4C")
                       Tab_INCOMPQ4C.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("INCOMPTC4C").Rows.Count > 0 Then
                       Tab_INCOMPTC4C = DS_QB.Tables("INCOMPTC4C")
                       Tab_INCOMPTC4C.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("COMP_QUALTC").Rows.Count > 0 Then
                       Tab_COMP_QUALTC = DS_QB.Tables("COMP_QUALTC")
                       Tab_COMP_QUALTC.AcceptChanges()
                       bCaricato = True
                   End If
               End If
               If bCaricato = True Then
                   If DS_QB.Tables("GGMAXUN").Rows.Count > 0 Then
                       Tab_GGMAXUN = DS_QB.Tables("GGMAXUN")
                       Tab_GGMAXUN.AcceptChanges()
                       bCaricato = True
                   End If
               End If
           Catch ex As Exception
		End Try

	End Function
#End Region

       ''' <summary>
       ''' Returns Nothing when nothing matches or an exception occurs. With the sentinel defaults,
       ''' a missing start date becomes today and a missing end date becomes the start date, so
       ''' calling with just "a19x" searches "A19X" for today only. A row in QB takes precedence;
       ''' otherwise CercaTraQTC composes the code, and any result gets its unit times from
       ''' CalcolaTempoUnitario using dDal as the month.
       ''' </summary>
       Public Function CodUffQB(ByVal sQB As String, Optional ByVal dDal As DateTime = #12/31/1899#, Optional ByVal dAl As DateTime = #12/31/9999#) As CodUffQB
           Dim cSql As String = ""
           Dim cFiltro As String = ""
           Dim dvQB As DataView
           Dim sCodice As String
           Dim sMaskNumDip As String
           Dim sMaskNumGG As String
           Dim sMaskRetribuz As String
           Dim sMaskSommaAdeb As String
           Dim sDescr As String
           Dim sAltraInfo As String
           Dim dDalQB, dAlQB As DateTime
           Dim bvQB As Boolean

           Dim objCodUffQB As CodUffQB


           ' dv4C deletes rows from Tab_4CAR through its view, and rejecting changes here brings
           ' back every row deleted by an earlier call. These calls run before the Try, so every
           ' table field must have been set by the constructor.
           Tab_QB.RejectChanges()
           Tab_TC_ALL.RejectChanges()
           Tab_TIPICONTRIB.RejectChanges()
           Tab_4CAR.RejectChanges()
           Tab_INCOMPQ4C.RejectChanges()
           Tab_INCOMPTC4C.RejectChanges()
           Tab_COMP_QUALTC.RejectChanges()
           Tab_GGMAXUN.RejectChanges()

           sQB = sQB.ToUpper
           If dDal = #12/31/1899# Then
               dDal = Date.Now.Date
           End If
           If dAl = #12/31/9999# Then
               dAl = dDal
           End If
           If sQB = "2000" Or sQB = "1000" Then
               CodUffQB = Nothing
               Exit Function
           End If
           Try
               If Tab_QB.Rows.Count > 0 Then
                   cFiltro = "Codice = '" & sQB & "'"
                   cFiltro = cFiltro & " and dAl <= '" & dDal & "'"
                   cFiltro = cFiltro & " and Al >= '" & dAl & "'"
                   dvQB = New DataView(Tab_QB)
                   dvQB.RowFilter = cFiltro
                   ' When several rows pass the code and date filter, only the first one in the
                   ' view is used.
                   If dvQB.Count > 0 Then
                       Dim row As DataRowView = dvQB(0)
                       sCodice = row.Item(FLD_TABDMQB_Codice).ToString()
                       sMaskNumDip = row.Item(FLD_TABDMQB_MaskNumDip).ToString()
                       sMaskNumGG = row.Item(FLD_TABDMQB_MaskNumGG).ToString()
                       sMaskRetribuz = row.Item(FLD_TABDMQB_MaskRetrib).ToString()
                       sMaskSommaAdeb = row.Item(FLD_TABDMQB_MaskSommaAdeb).ToString()
                       sDescr = row.Item(FLD_TABDMQB_Descr).ToString()
                       sAltraInfo = row.Item(FLD_TABDMQB_Aiuto).ToString()
                       dDalQB = CDate(row.Item(FLD_TABDMQB_Dal))
                       dAlQB = CDate(row.Item(FLD_TABDMQB_Al))
                       ' Objects built from a QB row carry False here; CercaTraQTC passes True for
                       ' composed codes.
                       bvQB = False
                       row = Nothing

                       objCodUffQB = New CodUffQB(sCodice, sMaskNumDip, sMaskNumGG, sMaskRetribuz, sMaskSommaAdeb, sDescr, sAltraInfo, dDalQB, dAlQB, bvQB)
                   Else
                       objCodUffQB = CercaTraQTC(sQB, dDal, dAl)
                   End If
               Else
                   objCodUffQB = CercaTraQTC(sQB, dDal, dAl)
               End If
               ' Unit times are written onto the returned object itself, and the month is taken
               ' from dDal.
               If Not objCodUffQB Is Nothing Then
                   CalcolaTempoUnitario(dDal, objCodUffQB)
               End If

               Return objCodUffQB
           Catch ex As Exception
               ' Any exception ends here and yields Nothing, including the one CercaTraQTC raises
               ' for a code shorter than four characters.
               CodUffQB = Nothing
           Finally
               If Not dvQB Is Nothing Then
                   dvQB.Dispose()
               End If
           End Try
       End Function

       ''' <summary>
       ''' Builds a CodUffQB for a code not found in QB by splitting it: character 1 is the
       ''' qualifica, characters 2-3 the contribution type and character 4 the fourth character, so
       ''' "A19X" gives "A", "19" and "X". The pair "A"/"19" needs a TIPICONTRIB row valid for the
       ''' period, and "X" must be among the QUARTOCAR codes dv4C keeps for "A19". Otherwise the
       ''' result is Nothing.
       ''' </summary>
       Private Function CercaTraQTC(ByVal sQB As String, Optional ByVal dDal As DateTime = #12/31/1899#, Optional ByVal dAl As DateTime = #12/31/9999#) As CodUffQB
           Dim cSql As String = ""
           Dim cFiltro As String = ""
           Dim dvTiptC As DataView
           Dim dvQuartoCar As DataView
           Dim sQualifica As String = ""
           Dim S1T As String = ""
           Dim S4C As String = ""
           Dim sCodice As String = ""
           Dim sMaskNumDip As String = ""
           Dim sMaskNumGG As String = ""
           Dim sMaskRetribuz As String = ""
           Dim sMaskSommaAdeb As String = ""
           Dim sDescr As String = ""
           Dim sAltraInfo As String = ""
           Dim I As Integer
           Dim dDalQB, dAlQB As DateTime
           Dim bvQB As Boolean


           Dim objCodUffQB As CodUffQB


           ' Substring(3, 1) needs at least four characters; because it runs before the Try, a
           ' shorter code throws to the caller.
           sQualifica = sQB.Substring(0, 1)
           S1T = Mid(sQB, 2, 2)
           S4C = sQB.Substring(3, 1)

           If dDal = #12/31/1899# Then
               dDal = Date.Now.Date
           End If
           If dAl = #12/31/9999# Then
               dAl = dDal
           End If

           Try
               If Tab_TIPICONTRIB.Rows.Count > 0 Then
                   cFiltro = "qualifica = '" & sQualifica & "'"
                   cFiltro = cFiltro & " and tipocontrib = '" & S1T & "'"
                   ' TIPICONTRIB rows must cover the whole period with both their dal/al and their
                   ' Dal1/Al1 ranges.
                   cFiltro = cFiltro & " and dal <= '" & dDal & "'"
                   cFiltro = cFiltro & " and al >= '" & dAl & "'"
                   cFiltro = cFiltro & " and Dal1 <= '" & dDal & "'"
                   cFiltro = cFiltro & " and Al1 >= '" & dAl & "'"
                   dvTiptC = New DataView(Tab_TIPICONTRIB)
                   dvTiptC.RowFilter = cFiltro
                   If dvTiptC.Count > 0 Then
                       ' Only the first three characters are passed, so dv4C drops the fourth
                       ' characters that are incompatible with this qualifica and type.
                       dvQuartoCar = dv4C(Mid(sQB, 1, 3), dDal, dAl)
                       If dvQuartoCar.Count > 0 Then
                           For I = 0 To dvQuartoCar.Count - 1
                               ' The first kept QUARTOCAR row whose code equals the fourth
                               ' character builds the object, and the loop ends there.
                               If CStr(dvQuartoCar(I).Item(FLD_TABDMQB_Codice)) = S4C Then
                                   Select Case sQB
                                       Case "1000"
                                           sCodice = "**10"
                                           sDescr = "Rigo fisso: " & sCodice
                                       Case "2000"
                                           sCodice = "**11"
                                           sDescr = "Rigo fisso: " & sCodice
                                       Case Else
                                           sCodice = sQB
                                           sDescr = "CodiceComposto: " & sCodice
                                   End Select
                                   ' A composed code enables all four masks; only type 19 changes
                                   ' the sum mask below.
                                   sMaskNumDip = "S"
                                   sMaskNumGG = "S"
                                   sMaskRetribuz = "S"
                                   sMaskSommaAdeb = "S"


                                   ' This replaces the description chosen in the Select Case.
                                   ' sCodice is the format string, so a code without braces comes
                                   ' out as is, for example "Codice Composto: A19X".
                                   sDescr = "Codice Composto: " & String.Format(sCodice, "@-@@-@")

                                   ' The validity dates come from the matched QUARTOCAR row, not
                                   ' from TIPICONTRIB.
                                   dDalQB = CDate(dvQuartoCar(I).Item(FLD_TABDMQB_Dal))
                                   dAlQB = CDate(dvQuartoCar(I).Item(FLD_TABDMQB_Al))
                                   bvQB = True
                                   If S1T = "19" Then
                                       ' The start date becomes a yyyymm number: January 2006
                                       ' gives 200601 and a blank mask, December 2005 gives 200512
                                       ' and "S", and February 2006 gives 200602 and "N".
                                       Select Case CLng(Format(Year(dDal), "0000") & Format(Month(dDal), "00"))
                                           Case 200601
                                               sMaskSommaAdeb = " "
                                           Case Is < 200601
                                               sMaskSommaAdeb = "S"
                                           Case Is > 200601
                                               sMaskSommaAdeb = "N"
                                       End Select
                                   End If

                                   objCodUffQB = New CodUffQB(sCodice, sMaskNumDip, sMaskNumGG, sMaskRetribuz, sMaskSommaAdeb, sDescr, sAltraInfo, dDalQB, dAlQB, bvQB)
                                   Exit For
                               End If
                           Next
                       End If
                   End If
               End If

               Return objCodUffQB
           Catch ex As Exception
               CercaTraQTC = Nothing
           Finally
               ' The view returned by dv4C belongs to this method and is disposed here together
               ' with the local one.
               If Not dvTiptC Is Nothing Then
                   dvTiptC.Dispose()
               End If
               If Not dvQuartoCar Is Nothing Then
                   dvQuartoCar.Dispose()
               End If
           End Try
       End Function

       ''' <summary>
       ''' Returns a view of the QUARTOCAR rows valid for the period, minus the codes INCOMPQ4C
       ''' lists for the qualifica (first character of sPrimiTre) and those INCOMPTC4C lists for the
       ''' contribution type (characters 2-3). Removal deletes rows in the shared Tab_4CAR, and they
       ''' stay deleted until CodUffQB next rejects changes. The caller owns and disposes the
       ''' returned view; Nothing comes back when Tab_4CAR is empty.
       ''' </summary>
       Public Function dv4C(ByVal sPrimiTre As String, Optional ByVal dDal As DateTime = #12/31/1899#, Optional ByVal dAl As DateTime = #12/31/9999#) As DataView
           Dim cSql As String = ""
           Dim cFiltro As String = ""
           Dim dvQuartoCar, dvInc4QNQ, dvInc4C As DataView
           Dim I, J As Integer
           Dim bTrov As Boolean = False

           If dDal = #12/31/1899# Then
               dDal = Date.Now.Date
           End If
           If dAl = #12/31/9999# Then
               dAl = dDal
           End If

           Try
               If Tab_4CAR.Rows.Count > 0 Then
                   ' A QUARTOCAR row is kept only when its dal/al range covers the whole period.
                   cFiltro = "Dal <= '" & dDal & "'"
                   cFiltro = cFiltro & " and Al >= '" & dAl & "'"
                   dvQuartoCar = New DataView(Tab_4CAR)
                   dvQuartoCar.RowFilter = cFiltro
                   If dvQuartoCar.Count > 0 Then
                       If Tab_INCOMPQ4C.Rows.Count > 0 Then
                           cFiltro = "Qualifica = '" & sPrimiTre.Substring(0, 1) & "'"
                           cFiltro = cFiltro & " and dAl <= '" & dDal & "'"
                           cFiltro = cFiltro & " and Al >= '" & dAl & "'"
                           dvInc4QNQ = New DataView(Tab_INCOMPQ4C)
                           dvInc4QNQ.RowFilter = cFiltro
                           If dvInc4QNQ.Count > 0 Then
                               I = 0
                               J = 0
                               Do
                                   bTrov = False
                                   For J = 0 To dvInc4QNQ.Count - 1
                                       If CStr(dvQuartoCar(I).Item(FLD_TABDMQB_Codice)) = CStr(dvInc4QNQ(J).Item(FLD_TABDMQB_Codice)) Then
                                           dvQuartoCar(I).Delete()
                                           bTrov = True
                                           Exit For
                                       End If
                                   Next
                                   If bTrov = False Then
                                       I = I + 1
                                   End If
                               Loop While I < dvQuartoCar.Count
                           End If
                       End If
                       ' The count is checked again because the first pass may have emptied the
                       ' view, and the Do loop reads index 0 before it tests its condition.
                       If dvQuartoCar.Count > 0 Then
                           If Tab_INCOMPTC4C.Rows.Count > 0 Then
                               ' This takes characters 2-3 of sPrimiTre, for example "19" from
                               ' "A19".
                               cFiltro = "codTC = '" & sPrimiTre.Substring(1, 2) & "'"
                               cFiltro = cFiltro & " and dAl <= '" & dDal & "'"
                               cFiltro = cFiltro & " and Al >= '" & dAl & "'"
                               dvInc4C = New DataView(Tab_INCOMPTC4C)
                               dvInc4C.RowFilter = cFiltro
                               If dvInc4C.Count > 0 Then
                                   I = 0
                                   J = 0
                                   Do
                                       bTrov = False
                                       For J = 0 To dvInc4C.Count - 1
                                           If CStr(dvQuartoCar(I).Item(FLD_TABDMQB_Codice)) = CStr(dvInc4C(J).Item(FLD_TABDMQB_Codice)) Then
                                               dvQuartoCar(I).Delete()
                                               bTrov = True
                                               Exit For
                                           End If
                                       Next
                                       If bTrov = False Then
                                           I = I + 1
                                       End If
                                   Loop While I < dvQuartoCar.Count
                               End If
                           End If
                       End If
                   End If
               End If

               Return dvQuartoCar
           Catch ex As Exception
               ' On failure the partly filtered view is disposed and Nothing is returned; any rows
               ' already deleted stay deleted until the next RejectChanges.
               If Not dvQuartoCar Is Nothing Then
                   dvQuartoCar.Dispose()
               End If
               dv4C = Nothing
           Finally
               If Not dvInc4QNQ Is Nothing Then
                   dvInc4QNQ.Dispose()
               End If
               If Not dvInc4C Is Nothing Then
                   dvInc4C.Dispose()
               End If
           End Try
       End Function

       ''' <summary>
       ''' Fills the unit-time fields of coduff from the GGMAXUN rows valid on mese. A pattern
       ''' containing "*" must equal the code exactly, and any other pattern is matched with Like,
       ''' where ? matches one character and # one digit. The first matching row stops the search.
       ''' When no row matches, the type is "G", the minimum is 0 and the maximum is a day count.
       ''' Exceptions are swallowed, which can leave coduff unchanged.
       ''' </summary>
       Private Sub CalcolaTempoUnitario(ByVal mese As DateTime, ByVal coduff As CodUffQB)
           Dim cFiltro As String = ""
           Dim Tipo As String = ""
           Dim lTempoMax, lTempoMin As Integer
           Dim dvGGMaxUn As DataView
           Dim nIndice As Integer
           Dim bTrovato As Boolean = False
           Dim Pos, UltimaPos As Integer
           Try
               If Tab_GGMAXUN.Rows.Count > 0 Then
                   cFiltro = "Dal <= '" & mese & "'"
                   cFiltro = cFiltro & " and Al >= '" & mese & "'"
                   dvGGMaxUn = New DataView(Tab_GGMAXUN)
                   dvGGMaxUn.RowFilter = cFiltro
                   If dvGGMaxUn.Count > 0 Then
                       For nIndice = 0 To dvGGMaxUn.Count - 1
                           If InStr(CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Codice)), "*") > 0 Then
                               If coduff.Codice = CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Codice)) Then
                                   ' Pos counts the equal positions among the first four
                                   ' characters, and because UltimaPos starts at 0, any positive
                                   ' score is accepted.
                                   Pos = ValoreUguaglianza(coduff.Codice, CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Codice)))
                                   If Pos > UltimaPos Then
                                       UltimaPos = Pos
                                       lTempoMax = CInt(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_ValUnMax))
                                       lTempoMin = CInt(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_ValUnMin))
                                       Tipo = CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Tipo))
                                       bTrovato = True
                                       Exit For
                                   End If
                               End If
                           Else
                               If coduff.Codice Like CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Codice)) Then
                                   ' For the code "A19X" and the pattern "A1??", positions 1 and 2
                                   ' are equal, so Pos is 2.
                                   Pos = ValoreUguaglianza(coduff.Codice, CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Codice)))
                                   If Pos > UltimaPos Then
                                       UltimaPos = Pos
                                       lTempoMax = CInt(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_ValUnMax))
                                       lTempoMin = CInt(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_ValUnMin))
                                       Tipo = CStr(dvGGMaxUn(nIndice).Item(FLD_TABDMQB_Tipo))
                                   End If
                                   bTrovato = True
                                   Exit For
                               End If
                           End If
                       Next
                   End If
               End If
               If bTrovato = True Then
                   ' When a row matched, a zero or negative maximum falls back to 5 in
                   ' CalcolaSettimane.
                   coduff.TempoUnitarioMax = CalcolaSettimane(mese, lTempoMax)
                   coduff.TempoUnitarioMin = lTempoMin
                   coduff.TipoTempo = Tipo
               Else
                   ' No row matched, so lTempoMax is still 0 and CalcolaGiornate returns the
                   ' number of days in the month starting at mese.
                   coduff.TempoUnitarioMax = CalcolaGiornate(mese, lTempoMax)
                   coduff.TempoUnitarioMin = lTempoMin
                   coduff.TipoTempo = "G"
               End If
           Catch ex As Exception
           Finally
               If Not dvGGMaxUn Is Nothing Then
                   dvGGMaxUn.Dispose()
               End If
           End Try
       End Sub

       ''' <summary>
       ''' Counts how many of positions 1 to 4 hold the same character in both strings. Mid returns
       ''' an empty string past the end, so positions missing from both strings also count. Example:
       ''' "A19X" and "A1#X" score 3.
       ''' </summary>
       Private Function ValoreUguaglianza(ByVal sCod As String, ByVal rsCod As String) As Integer
           Dim I As Integer = 1
           Dim Punteggio As Integer
           Do
               If Mid(sCod, I, 1) = Mid(rsCod, I, 1) Then
                   Punteggio = Punteggio + 1
               End If
               I = I + 1
           Loop While I <= 4

           ValoreUguaglianza = Punteggio
       End Function

       ''' <summary>
       ''' mese is not used; a positive value is returned as is, and anything else gives 5.
       ''' </summary>
       Private Function CalcolaSettimane(ByVal mese As DateTime, ByVal valore As Long) As Integer
           If valore > 0 Then
               Return CInt(valore)
           Else
               Return 5
           End If
       End Function

       ''' <summary>
       ''' A positive value is returned unchanged; otherwise the result is the number of days from
       ''' mese to one month later. Example: 1 February 2024 gives 29, and 31 January 2023 gives 28
       ''' because DateAdd stops at 28 February.
       ''' </summary>
       Private Function CalcolaGiornate(ByVal mese As DateTime, ByVal valore As Integer) As Integer
           Dim tempo As Long
           If valore > 0 Then
               Return valore
           Else
               Dim dtAl As Date
               dtAl = DateAdd("m", 1, mese)
               Dim dtDal As Date
               dtDal = mese
               tempo = DateDiff(DateInterval.Day, dtDal, dtAl)
               Return CInt(tempo)
           End If
       End Function

       ''' <summary>
       ''' Releases each loaded table and then the dataset containing them, skipping any field a
       ''' failed load left as Nothing.
       ''' </summary>
       Public Sub Dispose() Implements IDisposable.Dispose
           If Not Tab_QB Is Nothing Then
               Tab_QB.Dispose()
           End If
           If Not Tab_TC_ALL Is Nothing Then
               Tab_TC_ALL.Dispose()
           End If
           If Not Tab_TIPICONTRIB Is Nothing Then
               Tab_TIPICONTRIB.Dispose()
           End If
           If Not Tab_4CAR Is Nothing Then
               Tab_4CAR.Dispose()
           End If
           If Not Tab_INCOMPQ4C Is Nothing Then
               Tab_INCOMPQ4C.Dispose()
           End If
           If Not Tab_INCOMPTC4C Is Nothing Then
               Tab_INCOMPTC4C.Dispose()
           End If
           If Not Tab_COMP_QUALTC Is Nothing Then
               Tab_COMP_QUALTC.Dispose()
           End If
           If Not Tab_GGMAXUN Is Nothing Then
               Tab_GGMAXUN.Dispose()
           End If
           If Not DS_QB Is Nothing Then
               DS_QB.Dispose()
           End If
           GC.SuppressFinalize(Me)
       End Sub


End Class
