''' <summary>
''' Answers lookups against reference tables loaded once from two XML files under the application's
''' Controlli\XML folder: whether a CA or CSC code exists, whether a CA fits a CSC, and whether two
''' CAs are compatible. The constructor runs CaricaDataset to fill the Tab_ fields, and each query
''' applies a DataView row filter to one of them. Dated queries share one rule: an omitted start
''' becomes today, an omitted end becomes the start, and a row matches only if its dAl–Al span
''' covers that period. Compatibility checks first turn each CA into its Progressivo through
''' ProgressivoCA.
''' </summary>
Public Class TabCACSC
    Implements IDisposable

    Private DS_CA As DataSet ' Contiene le tabelle TABCA
    Private DS_CSC As DataSet ' Contiene le tabelle TABCSC
    ''' <summary>
    ''' Each Tab_ field stays Nothing when its table held no rows at load time. Every query checks
    ''' for Nothing and treats it as no data.
    ''' </summary>
    Private Tab_CA As DataTable ' TabCA
    Private Tab_CACACOMP As DataTable ' TabCACACOMP
    Private Tab_CACAINCOMP As DataTable ' TabCACAINCOMP
    Private Tab_CACSC As DataTable ' TabCACSC
    Private Tab_CSC As DataTable ' TabCSC

    ''' <summary>
    ''' Returns True when at least one Z_CA row has this code and a validity span covering the
    ''' period. With no dates given, the period is today alone.
    ''' </summary>
    Public Function EsisteCA(ByVal sCA As String, _
        Optional ByVal dDal As Date = #12/31/1899#, _
        Optional ByVal dAl As Date = #12/31/9999#) As Boolean
        Dim bb_ris As Boolean = False, sFiltro As String
        Dim DV_appo As DataView
        Try

            ' Resetto eventuali modifiche
            If Not Tab_CA Is Nothing Then Tab_CA.RejectChanges()

            ' The default dates act as sentinels, so passing exactly 12/31/1899 or 12/31/9999 is
            ' the same as omitting them.
            If dDal = #12/31/1899# Then
                dDal = Date.Now.Date
            End If
            If dAl = #12/31/9999# Then
                dAl = dDal
            End If

            ' ciclo dapprima sulla tab CA
            If Not Tab_CA Is Nothing AndAlso Tab_CA.Rows.Count > 0 Then
                ' Verifico che esista il CA
                sFiltro = "codice = '" & sCA & "'"
                ' Column dAl holds the row's start and Al its end. The span must reach back to the
                ' requested start and forward to the requested end, so a request running past a
                ' row's Al fails even if it starts inside the span.
                sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                DV_appo = New DataView(Tab_CA)
                DV_appo.RowFilter = sFiltro
                If DV_appo.Count > 0 Then
                    bb_ris = True
                End If
            End If

            EsisteCA = bb_ris

        Catch ex As Exception
            bb_ris = False
            ' Re-raises the caught error through the Err object, so callers get an exception
            ' rather than a False result.
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Checks only that the code exists in Z_CSC, with no date filter. The code is split by
    ''' position into the ramo, classe and attivita columns.
    ''' </summary>
    Public Function EsisteCSC(ByVal sCSC As String) As Boolean

        Dim bb_ris As Boolean = False

        Try
            ' For a five-character code such as 12345 this gives ramo 1, classe 23 and attivita
            ' 45. Shorter codes make the pieces overlap: 1234 gives classe 23 and attivita 34.
            Dim sRamo As String = Left(sCSC, 1)
            Dim sClasse As String = Mid(sCSC, 2, 2)
            Dim sAttivita As String = Right(sCSC, 2)

            ' Resetto eventuali modifiche
            If Not Tab_CSC Is Nothing Then Tab_CSC.RejectChanges()

            ' ciclo sulla tab CSC
            If Not Tab_CSC Is Nothing AndAlso Tab_CSC.Rows.Count > 0 Then
                ' Verifico che la CSC passata sia presente nella tabella tab_CSC
                Dim sFiltro As String = "ramo = '" & sRamo & "'"
                sFiltro = sFiltro & " and classe = '" & sClasse & "'"
                sFiltro = sFiltro & " and attivita = '" & sAttivita & "'"
                Dim DV_appo As New DataView(Tab_CSC)
                DV_appo.RowFilter = sFiltro
                If DV_appo.Count > 0 Then
                    bb_ris = True
                End If
            End If

            EsisteCSC = bb_ris

        Catch ex As Exception
            bb_ris = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try


    End Function

    ''' <summary>
    ''' Returns the Progressivo of the first Z_CA row matching the code and period. It returns 0
    ''' when nothing matches or Tab_CA is Nothing. Callers use the value as is, so an unknown CA is
    ''' looked up with progressive 0.
    ''' </summary>
    Private Function ProgressivoCA(ByVal sCA As String, _
        Optional ByVal dDal As Date = #12/31/1899#, _
        Optional ByVal dAl As Date = #12/31/9999# _
        ) As Integer

        Dim DV_appo As DataView
        Dim iRisult As Integer, sFiltro As String
        Dim bb_ris As Boolean = False

        Try
            If dDal = #12/31/1899# Then
                dDal = Date.Now.Date
            End If
            If dAl = #12/31/9999# Then
                dAl = dDal
            End If

            ' Resetto eventuali modifiche
            If Not Tab_CA Is Nothing Then Tab_CA.RejectChanges()

            ' ciclo dapprima sulla tab CA
            If Not Tab_CA Is Nothing AndAlso Tab_CA.Rows.Count > 0 Then
                ' Verifico che esista il CA
                sFiltro = "Codice = '" & sCA & "'"
                sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                DV_appo = New DataView(Tab_CA)
                DV_appo.RowFilter = sFiltro
                If DV_appo.Count > 0 Then
                    ' Relies on an implicit conversion of the column value to Integer. With
                    ' several matches, only the first row in view order is used.
                    iRisult = DV_appo(0)("Progressivo")
                End If
            End If

            ProgressivoCA = iRisult

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function

    ''' <summary>
    ''' Decides from Z_CACSC whether a CSC is allowed under a CA for the period, using the most
    ''' specific rule found. The order is the exact code, then a line wildcard, then a subline
    ''' wildcard, then the all-wildcard XXXXX.
    ''' </summary>
    Public Function CompatibilitaCACSC(ByVal sCA As String, ByVal sCSC As String, _
        Optional ByVal dDal As Date = #12/31/1899#, _
        Optional ByVal dAl As Date = #12/31/9999# _
        ) As Boolean
        Try
            Dim DV_appo As DataView
            Dim sCACSC, sCACSC_GenLinea, sCACSC_GenSubLinea, sCACSC_Categoria As String
            Dim Esiste As Boolean, iProgrCA, iRis, i As Integer, sFiltro As String
            Dim EsisteGenLinea As Boolean, EsisteGenSubLinea As Boolean
            Dim EsisteCategoria As Boolean

            ' Resetto eventuali modifiche
            If Not Tab_CACSC Is Nothing Then Tab_CACSC.RejectChanges()

            If dDal = #12/31/1899# Then
                dDal = Date.Now.Date
            End If
            If dAl = #12/31/9999# Then
                dAl = dDal
            End If

            ' Calcolo il progrCA
            iProgrCA = ProgressivoCA(sCA, dDal, dAl)

            ' Rimuovo gli spazi
            sCACSC = Trim(sCSC)

            ' Compongo la generica di linea
            sCACSC_GenLinea = Mid(sCACSC, 1, 3) & "XX"
            ' Compongo la generica di sublinea
            sCACSC_GenSubLinea = Mid(sCACSC, 1, 1) & "XXXX"
            ' Compongo la generica categoria
            sCACSC_Categoria = "XXXXX"

            ' Cerco la CSC della matricola nella CA selezionata sulla Tab_CACSC
            If Not Tab_CACSC Is Nothing AndAlso Tab_CACSC.Rows.Count > 0 Then
                ' Verifico che la CSC sia della CA passata
                sFiltro = "CA = '" & sCA & "'"
                sFiltro = sFiltro & " and progrCA = '" & iProgrCA.ToString & "'"
                sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                DV_appo = New DataView(Tab_CACSC)
                ' If Tab_CACSC is Nothing, DV_appo stays Nothing and iRis stays 0, meaning not
                ' compatible.
                DV_appo.RowFilter = sFiltro
            End If

            Esiste = False

            EsisteGenLinea = False
            EsisteGenSubLinea = False
            EsisteCategoria = False

            iRis = 0

            ' Each level is searched only when every more specific level found nothing. The first
            ' matching row at a level sets iRis from its comp column.
            If Not DV_appo Is Nothing AndAlso DV_appo.Count > 0 Then
                ' Esiste la CA per la CSC data
                ' Cerco prima CSC esatta, poi la genLinea, poi la genSublinea e, infine, la genCategoria

                For i = 0 To DV_appo.Count - 1
                    If sCACSC.ToUpper = DV_appo(i)("CSC").ToString.ToUpper Then
                        iRis = CInt(DV_appo(i)("comp"))
                        Esiste = True
                        Exit For
                    End If
                Next
                If Not Esiste Then
                    For i = 0 To DV_appo.Count - 1
                        If sCACSC_GenLinea.ToUpper = DV_appo(i)("CSC").ToString.ToUpper Then
                            iRis = CInt(DV_appo(i)("comp"))
                            EsisteGenLinea = True
                            Exit For
                        End If
                    Next
                    If Not Esiste And Not EsisteGenLinea Then
                        ' Posso, adesso, cercare delle compatibilita/incompatibilità generali
                        For i = 0 To DV_appo.Count - 1
                            If sCACSC_GenSubLinea.ToUpper = DV_appo(i)("CSC").ToString.ToUpper Then
                                iRis = CInt(DV_appo(i)("comp"))
                                EsisteGenSubLinea = True
                                Exit For
                            End If
                        Next
                        If Not Esiste And Not EsisteGenLinea And Not EsisteGenSubLinea Then
                            ' Posso, adesso, cercare delle compatibilita/incompatibilità generali
                            For i = 0 To DV_appo.Count - 1
                                If sCACSC_Categoria.ToUpper = DV_appo(i)("CSC").ToString.ToUpper Then
                                    iRis = CInt(DV_appo(i)("comp"))
                                    EsisteCategoria = True
                                    Exit For
                                End If
                            Next
                            If Not EsisteCategoria Then
                                iRis = 0
                            End If
                        End If
                    End If
                End If

            End If

            ' comp 1 means compatible. Both 0 (no rule) and 2 (incompatible) give False, and any
            ' other value matches no case, leaving the function's default of False.
            Select Case iRis
                Case 0
                    ' Non esiste la compatibilita, ritorno FALSE
                    CompatibilitaCACSC = False
                Case 1
                    ' E' compatibile, ritorno TRUE
                    CompatibilitaCACSC = True
                Case 2
                    ' E' incompatibile, ritorno FALSE
                    CompatibilitaCACSC = False
            End Select


        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
    ''' <summary>
    ''' Decides whether two CAs may coexist for the period. An incompatibility row for sCA against
    ''' sCa1 decides it at once. Otherwise Z_CACACOMP acts as a whitelist: once a CA has
    ''' compatibility rows, only the partners listed there are compatible, and two CAs with no rows
    ''' at all are compatible.
    ''' </summary>
    Public Function CompatibilitaCACA(ByVal sCA As String, ByVal sCa1 As String, _
        Optional ByVal dDal As Date = #12/31/1899#, _
        Optional ByVal dAl As Date = #12/31/9999# _
        ) As Boolean
        Dim CACAINCOMP As Boolean = False
        Dim CACACOMP As Boolean = False

        Try
            Dim DV_appo As DataView
            Dim iProgrCA, iProgrCa1 As String, sFiltro As String
            Dim k, j As Integer

            ' Resetto eventuali modifiche
            If Not Tab_CACAINCOMP Is Nothing Then Tab_CACAINCOMP.RejectChanges()
            If Not Tab_CACACOMP Is Nothing Then Tab_CACACOMP.RejectChanges()

            If dDal = #12/31/1899# Then
                dDal = Date.Now.Date
            End If
            If dAl = #12/31/9999# Then
                dAl = dDal
            End If

            ' Calcolo il progrCA della CA e della CA da comparare
            iProgrCA = CStr(ProgressivoCA(sCA, dDal, dAl))
            iProgrCa1 = CStr(ProgressivoCA(sCa1, dDal, dAl))

            CompatibilitaCACA = False

            ' Esamino prima le CA incompatibili
            If Not Tab_CACAINCOMP Is Nothing AndAlso Tab_CACAINCOMP.Rows.Count > 0 Then
                ' Verifico che esista il CA
                sFiltro = "CA = '" & sCA & "'"
                sFiltro = sFiltro & " and CAINCOMP = '" & sCa1 & "'"
                sFiltro = sFiltro & " and progrCA = '" & iProgrCA.ToString & "'"
                sFiltro = sFiltro & " and progrCAinComp = '" & iProgrCa1.ToString & "'"
                sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                DV_appo = New DataView(Tab_CACAINCOMP)
                DV_appo.RowFilter = sFiltro
                If DV_appo.Count > 0 Then
                    CompatibilitaCACA = False
                    CACAINCOMP = True
                End If
            End If
            If Not CACAINCOMP AndAlso Tab_CACACOMP Is Nothing Then
                ' Nessuna riga di compatibilita: sono compatibili
                CompatibilitaCACA = True
            ElseIf Not CACAINCOMP Then
                ' Rows for sCA exist, so the result is True only if one of them lists sCa1 in
                ' CaComp, ignoring case. Otherwise it stays False from the earlier assignment.
                sFiltro = "CA = '" & sCA & "'"
                sFiltro = sFiltro & " and progrCA = '" & iProgrCA.ToString & "'"
                sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                DV_appo = New DataView(Tab_CACACOMP)
                DV_appo.RowFilter = sFiltro
                If DV_appo.Count > 0 Then
                    For k = 0 To DV_appo.Count - 1
                        If sCa1.ToUpper = DV_appo(k)("CaComp").ToString.ToUpper Then
                            CompatibilitaCACA = True
                            Exit For
                        End If
                    Next
                Else
                    ' Se non ho trovato la compatibilita tra CA e CAcomp,
                    ' controllo il viceversa e, se c'è, va bene
                    Tab_CACACOMP.RejectChanges()
                    sFiltro = "CA = '" & sCa1 & "'"
                    sFiltro = sFiltro & " and progrCA = '" & iProgrCa1.ToString & "'"
                    sFiltro = sFiltro & " and dAl <= '" & dDal & "'"
                    sFiltro = sFiltro & " and Al >= '" & dAl & "'"
                    DV_appo = New DataView(Tab_CACACOMP)
                    DV_appo.RowFilter = sFiltro
                    If DV_appo.Count > 0 Then
                        For j = 0 To DV_appo.Count - 1
                            If sCA.ToUpper = DV_appo(j)("CaComp").ToString.ToUpper Then
                                CompatibilitaCACA = True
                                Exit For
                            End If
                        Next
                    Else ' Se non esistono delle eccezioni, sono compatibili
                        CompatibilitaCACA = True
                    End If

                End If
            End If


        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' All data is loaded here, so a missing or malformed XML file surfaces as an error from the
    ''' constructor.
    ''' </summary>
    Public Sub New()
        Try
            CaricaDataset()
        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Sub

    ''' <summary>
    ''' Reads Z_CSC from TABCSC.xml, and Z_CA with its three rule tables from TABCA.xml, each file
    ''' with its inline schema.
    ''' </summary>
    Private Function CaricaDataset() As Boolean
        Dim b_ris As Boolean
        Dim sFile As String
        Try

            Dim Path As String = ""
            Path = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Controlli\XML\TABCSC.xml")

            DS_CSC = New DataSet()
            DS_CSC.ReadXml(Path, System.Data.XmlReadMode.ReadSchema)
            ' If a table named here is absent from the file, Tables returns Nothing and reading
            ' Rows raises an error, which the catch re-raises.
            If DS_CSC.Tables("Z_CSC").Rows.Count > 0 Then
                Tab_CSC = DS_CSC.Tables("Z_CSC")
                ' AcceptChanges marks the loaded rows as unchanged, which is the state the
                ' queries' RejectChanges calls restore.
                Tab_CSC.AcceptChanges()
                b_ris = True
            End If


            sFile = ""
            sFile = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Controlli\XML\TABCA.xml")

            DS_CA = New DataSet()
            DS_CA.ReadXml(sFile, System.Data.XmlReadMode.ReadSchema)
            If DS_CA.Tables("Z_CA").Rows.Count > 0 Then
                Tab_CA = DS_CA.Tables("Z_CA")
                Tab_CA.AcceptChanges()
                b_ris = True
            End If

            ' The three rule tables load only when b_ris is True, that is, when Z_CSC or Z_CA had
            ' at least one row.
            If b_ris AndAlso DS_CA.Tables("Z_CACACOMP").Rows.Count > 0 Then
                Tab_CACACOMP = DS_CA.Tables("Z_CACACOMP")
                Tab_CACACOMP.AcceptChanges()
                b_ris = True
            End If

            If b_ris AndAlso DS_CA.Tables("Z_CACAINCOMP").Rows.Count > 0 Then
                Tab_CACAINCOMP = DS_CA.Tables("Z_CACAINCOMP")
                Tab_CACAINCOMP.AcceptChanges()
                b_ris = True
            End If

            If b_ris AndAlso DS_CA.Tables("Z_CACSC").Rows.Count > 0 Then
                Tab_CACSC = DS_CA.Tables("Z_CACSC")
                Tab_CACSC.AcceptChanges()
                b_ris = True
            End If

            If b_ris AndAlso DS_CA.Tables("Z_CACSC").Rows.Count > 0 Then
                Tab_CACSC = DS_CA.Tables("Z_CACSC")
                Tab_CACSC.AcceptChanges()
                b_ris = True
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    ''' <summary>
    ''' Disposes the tables before their datasets. Each is checked for Nothing because tables
    ''' without rows were never assigned.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If Not Tab_CA Is Nothing Then
            Tab_CA.Dispose()
        End If
        If Not Tab_CACACOMP Is Nothing Then
            Tab_CACACOMP.Dispose()
        End If
        If Not Tab_CACAINCOMP Is Nothing Then
            Tab_CACAINCOMP.Dispose()
        End If
        If Not Tab_CACSC Is Nothing Then
            Tab_CACSC.Dispose()
        End If
        If Not Tab_CSC Is Nothing Then
            Tab_CSC.Dispose()
        End If
        If Not DS_CA Is Nothing Then
            DS_CA.Dispose()
        End If
        If Not DS_CSC Is Nothing Then
            DS_CSC.Dispose()
        End If

        GC.SuppressFinalize(Me)
    End Sub

End Class
