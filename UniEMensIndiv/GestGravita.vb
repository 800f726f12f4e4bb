Imports Validatore.New2005

Imports PlainLogger.PlainLogger
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Text

Public Class GestGravita
    ''' <summary>
    ''' Read through Continua after the dialog closes. 1 is set on forcing and 2 on Annulla. It
    ''' stays 0 when the list was empty or the window was closed from its title bar.
    ''' </summary>
    Private m_Continua As Integer = 0
    Private m_nomeFileErr As String
    Private m_nomeFileUniEMens As String
    Private m_XDomOrigine As XmlDocument
    Private m_XDomDestinazione As XmlDocument
    ''' <summary>
    ''' This is the index in m_ArrayList of the key on screen. It drives the counter label and the
    ''' last-key test in btnContinua_Click.
    ''' </summary>
    Private m_IdFile As Int32
    Private m_ArrayList As ArrayList                        '-- Arraylist di oggetti tipo KeyDen: contiene la chiave aggregata delle denuncie che già sono state oggetto 
    Private m_NomeFileForzato As String

    Public Enum TipoDenuncia
        PosContributivaIndividuale
        PosContributivaAziendale
        PosAgri
        PosAgriDatiRetribuzione
    End Enum
    ''' <summary>
    ''' Identifies one declaration with blocking errors and collects its error codes. Fields that a
    ''' given type does not use still hold whatever was current when the key was built.
    ''' </summary>
    Public Class KeyDenuncia
        Private m_Matricola As String = ""
        Private m_Periodo As String = ""
        Private m_CfLav As String = ""
        Private m_Q As String = ""
        Private m_Q1 As String = ""
        Private m_Q2 As String = ""
        Private m_Q3 As String = ""
        Private m_TC As String = ""
        Private m_CIDA As String = ""
        Private m_CIDASomministrata As String = ""
        Private m_TipoManodopera As String = ""
        Private m_Tipo As TipoDenuncia
        Private m_CodiciErrore As New List(Of String)

        Public ReadOnly Property Tipo() As TipoDenuncia
            Get
                Tipo = m_Tipo
            End Get
        End Property
        Public ReadOnly Property Matricola() As String
            Get
                Matricola = m_Matricola
            End Get
        End Property
        Public ReadOnly Property Periodo() As String
            Get
                Periodo = m_Periodo
            End Get
        End Property
        Public ReadOnly Property CfLav() As String
            Get
                CfLav = m_CfLav
            End Get
        End Property
        Public ReadOnly Property Qualifica() As String
            Get
                Qualifica = m_Q
            End Get
        End Property
        Public ReadOnly Property Q1() As String
            Get
                Q1 = m_Q1
            End Get
        End Property
        Public ReadOnly Property Q2() As String
            Get
                Q2 = m_Q2
            End Get
        End Property
        Public ReadOnly Property Q3() As String
            Get
                Q3 = m_Q3
            End Get
        End Property
        Public ReadOnly Property TC() As String
            Get
                TC = m_TC
            End Get
        End Property
        Public ReadOnly Property CIDA() As String
            Get
                CIDA = m_CIDA
            End Get
        End Property
        Public ReadOnly Property CIDASomministrata() As String
            Get
                CIDASomministrata = m_CIDASomministrata
            End Get
        End Property
        Public ReadOnly Property TipoManodopera() As String
            Get
                TipoManodopera = m_TipoManodopera
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list, and CaricaErrori adds codes to it directly.
        ''' </summary>
        Public ReadOnly Property CodiciErrore() As List(Of String)
            Get
                CodiciErrore = m_CodiciErrore
            End Get
        End Property

        Public Sub New(ByVal tipo As TipoDenuncia, ByVal matr As String, ByVal periodo As String, ByVal cfLav As String, ByVal q As String, ByVal tc As String, ByVal cida As String, ByVal cidaSomministrata As String, ByVal tipoManodopera As String, ByVal codErrore As String)
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo (tipo={0}, matr={1}, periodo={2}, cfLav={3}, q={4}, tc={5}, cida={6}, cidaSomministrata={7}, tipoManodopera={8}, codErrore={9})", tipo, matr, periodo, cfLav, q, tc, cida, cidaSomministrata, tipoManodopera, codErrore))
            m_Tipo = tipo
            m_Matricola = matr
            m_Periodo = periodo
            m_CfLav = cfLav
            ' q must not be Nothing, because Trim is called on it. The characters at positions 1,
            ' 3 and 5 become Q1, Q2 and Q3, and positions 2 and 4 are skipped. Lengths of 2 or
            ' more than 5 leave Q1 to Q3 empty. For example, "A" gives Q1 A, "A-B-C" gives A, B
            ' and C, and "A-B-" gives A and B.
            m_Q = q.Trim()
            If m_Q.Length > 0 Then
                Select Case m_Q.Length
                    Case 1
                        m_Q1 = m_Q
                    Case 3
                        ' A three-character value ending in "--" has only Q1. Otherwise, as in
                        ' "A-B", the third character becomes Q2.
                        If m_Q.EndsWith("--") Then
                            m_Q1 = Mid(m_Q, 1, 1)
                        Else
                            m_Q1 = Mid(m_Q, 1, 1)
                            m_Q2 = Mid(m_Q, 3, 1)
                        End If
                    Case 4
                        m_Q1 = Mid(m_Q, 1, 1)
                        m_Q2 = Mid(m_Q, 3, 1)
                    Case 5
                        m_Q1 = Mid(m_Q, 1, 1)
                        m_Q2 = Mid(m_Q, 3, 1)
                        m_Q3 = Mid(m_Q, 5, 1)
                End Select
            End If
            m_TC = tc
            m_CIDA = cida
            m_CIDASomministrata = cidaSomministrata
            m_TipoManodopera = tipoManodopera

            ' codErrore is the first entry. Later codes for the same declaration are merged by
            ' CaricaErrori.
            m_CodiciErrore.Add(codErrore)
            PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Fine metodo")
        End Sub
    End Class

  
    ''' <summary>
    ''' Shows the key at index id. Only id 0 opens the modal dialog. Later indexes arrive from
    ''' btnContinua_Click while that dialog is already open, so they only refresh the labels and the
    ''' report.
    ''' </summary>
    Public Function Display(ByVal id As Int32, Optional ByVal SoloVisualizzazione As Boolean = False) As Boolean

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo (id={0}, SoloVisualizzazione={1})", id, SoloVisualizzazione))
        Dim n As Int32
        Dim m As XsltArgumentList = New XsltArgumentList
        Dim xslWriter As XmlWriter
        Dim NomeFileLogErrori As String
        Dim NomeFileXSLTLogErrori As String = ""
        Dim lineeErrore As String

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        NomeFileLogErrori = (IO.Path.Combine(FilesManager.Folder_AppPath, "Temp\LogErrForzati.html"))
        NomeFileXSLTLogErrori = (IO.Path.Combine(FilesManager.Folder_AppPath, "Controlli\XSLT\LogErrForzati.xslt"))
        n = 0


        m_IdFile = id

        Try

            ' Precondition: CaricaErrori has filled m_ArrayList and id is a valid index. Otherwise
            ' the exception is caught and reported in a message box.
            Dim kDen = CType(m_ArrayList.Item(m_IdFile), GestGravita.KeyDenuncia)

            With kDen
                Dim p As Validatore.XSLTArgument

                p.Name = "oggi"
                ' This is local time with no offset and a literal T between date and time.
                p.Value = Format(Date.Now, "yyyy-MM-ddTHH:mm:ss")
                m.AddParam(p.Name, "", p.Value.ToString)

                p.Name = "tipo"
                p.Value = .Tipo
                m.AddParam(p.Name, "", p.Value)

                If .Tipo = GestGravita.TipoDenuncia.PosContributivaIndividuale Then
                    ' The index is shown 1-based. For example, index 0 of 3 keys reads "n. 1" with
                    ' total 3.
                    lblQuanti.Text = "Forzatura della denuncia n. " & m_IdFile + 1 & " ( totale denunce individuali e/o aziendali errate: " & m_ArrayList.Count & " )"
                Else
                    lblQuanti.Text = "Forzatura della denuncia n. " & m_IdFile + 1 & " ( totale denunce individuali e/o aziendali errate: " & m_ArrayList.Count & " )"
                End If

                p.Name = "matr"
                p.Value = .Matricola
                m.AddParam(p.Name, "", p.Value)

                p.Name = "periodo"
                p.Value = .Periodo
                m.AddParam(p.Name, "", p.Value)

                p.Name = "cflav"
                p.Value = .CfLav
                m.AddParam(p.Name, "", p.Value)

                p.Name = "qualif"
                p.Value = .Qualifica
                m.AddParam(p.Name, "", p.Value)

                p.Name = "tc"
                p.Value = .TC
                m.AddParam(p.Name, "", p.Value)

                p.Name = "cida"
                p.Value = .CIDA
                m.AddParam(p.Name, "", p.Value)

                p.Name = "cidaSomministrata"
                p.Value = .CIDASomministrata
                m.AddParam(p.Name, "", p.Value)

                p.Name = "tipoManodopera"
                p.Value = .TipoManodopera
                m.AddParam(p.Name, "", p.Value)
            End With

            ' The report file is rewritten on every call. The Temp folder under Folder_AppPath
            ' must exist, or the writer throws and the catch reports it.
            xslWriter = New XmlTextWriter(NomeFileLogErrori, System.Text.Encoding.UTF8)

            Try
                Dim t As New Validatore.New2005.Transform(NomeFileXSLTLogErrori)
                If Not IsNothing(t) Then
                    ' The same error file is the input for every key. Only the parameters change
                    ' between calls.
                    t.TransformXML(m_nomeFileErr, xslWriter, m)
                End If
            Finally
                xslWriter.Close()
                xslWriter = Nothing
            End Try

            wbLog.Navigate(NomeFileLogErrori)

            lblMsg.Top = picTesta.Top + picTesta.Height
            lblQuanti.Top = lblMsg.Top + lblMsg.Height
            ' The browser starts one pixel above the bottom of lblQuanti, overlapping its bottom
            ' border.
            wbLog.Top = lblQuanti.Top + lblQuanti.Height - 1

            lblMsg.Left = wbLog.Left
            lblQuanti.Left = wbLog.Left
            ' The / division gives a Double, which is rounded to even when assigned. For example,
            ' (821 - 492) / 2 = 164.5 becomes 164.
            picTesta.Left = (Me.Width - picTesta.Width) / 2

            wbLog.Width = Me.Width - 22
            ' With the designer sizes the subtracted heights are 34 + 32 + 51 + 31 + 50 = 198, so
            ' a form 700 high gives a browser 502 high.
            wbLog.Height = Me.Height - pnlBTN.Height - lblMsg.Height - picTesta.Height - lblQuanti.Height - 50
            lblMsg.Width = wbLog.Width
            lblQuanti.Width = wbLog.Width
            pnlBTN.Left = (Me.Width - pnlBTN.Width) / 2
            pnlBTN.Top = wbLog.Top + wbLog.Height

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            ' The dialog is modal, so this call returns only when the form is closed or disposed.
            If id = 0 Then
                ShowDialog()
            End If

        Catch Ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, Ex)
            MsgBox("errore n." & Err.Number & _
            "Err.Description: " & Err.Description & _
            "Err.Source : " & Err.Source & _
            "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical, Nothing)
        End Try

        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Fine metodo")

    End Function


    Public ReadOnly Property Continua() As Integer
        Get
            Continua = m_Continua
        End Get
    End Property

    ''' <summary>
    ''' Marks every key in m_ArrayList, not only the one on screen. Each declaration gets
    ''' Forzato="1" and one Forzatura element per error code. Returns False and clears
    ''' m_NomeFileForzato if any step fails.
    ''' </summary>
    Private Function SalvaForzato() As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo"))
        Dim idDen As Integer
        Dim Doc As XmlDocument
        Dim DenNode As XmlNode
        Dim errString As String
        Dim lListErr As List(Of String)
        Dim errNode As XmlNode
        Dim errNodeList As XmlNodeList
        Dim forzNode As XmlNode
        Dim forzNuovo As Boolean
        Dim xpathErrNode As String
        Dim CFLavoratore As String = ""
        Dim Matricola As String = ""
        Dim AnnoMese As String = ""
        Dim Q As String = ""
        Dim CIDA As String = ""
        Dim CIDASomministrata As String = ""
        Dim ctrErrori As Boolean
        Dim nomeSenzaEstensione As String
        Dim pathFileUniEMens As String
        Dim TC As String = ""
        Dim tipoManodopera As String = ""
        Dim Q1 As String = ""
        Dim Q2 As String = ""
        Dim Q3 As String = ""

        'Nome file forzato da generare; sarà sempre localizzato nella cartella originaria del file unicoemens caricato
        'originalmente;
        'Il suo nome, per N° transazione può prevedere aggiunte (vedi attribuzione nome)
        nomeSenzaEstensione = IO.Path.GetFileNameWithoutExtension(m_nomeFileUniEMens)
        pathFileUniEMens = IO.Path.GetDirectoryName(m_nomeFileUniEMens)
        ' The forced copy is written next to the original. For example, C:\dati\den.xml gives
        ' C:\dati\den_Forz.xml, and an existing file with that name is overwritten.
        m_NomeFileForzato = IO.Path.Combine(pathFileUniEMens, nomeSenzaEstensione & "_Forz.xml")

        SalvaForzato = True
        Try
            'Innanzi tutto ricaviamo la direttiva relativa al tipo di denuncia;
            'essa determina il contesto in cui vanno ricercate le informazioni individuanti la denuncia 
            'come pure verificate l'eventuale presenza di elementi <Forzature/>
            Dim tipoDen As TipoDenuncia
            Dim keyDen As KeyDenuncia
            Dim xpath As String
            Dim xpathForzature As String
            Dim codiceErrore As String

            'Carichiamo il file XML da infiltrare
            Doc = New XmlDocument
            ' All changes are made in memory on this copy. The file at m_nomeFileUniEMens is only
            ' read, and the result is written once, after the loop, to m_NomeFileForzato.
            Doc.Load(m_nomeFileUniEMens)

            'Loop su  array list che contiene le denunce (individuali o aziendali) in errore
            For idDen = 0 To m_ArrayList.Count - 1
                'Ricaviamo la chiave relativa della denuncia
                keyDen = CType(m_ArrayList.Item(idDen), GestGravita.KeyDenuncia)

                'Per ogni key denuncia ricaviamo tutte le caratteristiche distintive;
                'poichè nel caso di qualifiche multiple l'ordine è significativo ai fini del riconoscimento
                'della denuncia iniziamo di testa con la 1, poi la 2, ecc
                With keyDen
                    tipoDen = .Tipo
                    Matricola = .Matricola
                    AnnoMese = .Periodo
                    CFLavoratore = .CfLav
                    Q1 = .Q1
                    Q2 = .Q2
                    Q3 = .Q3
                    TC = .TC
                    CIDA = .CIDA
                    CIDASomministrata = .CIDASomministrata
                    TipoManodopera = .TipoManodopera
                End With


                'Costuiamo l'xpath opportuno a seconda del tipo di denuncia
                'Nota: La select per la determinazione del nodo contesto
                'avviene secondo un pattern che comprende oltre ai dati della chiave anche la presenza
                'dell'attributo errore, nel nodo <Forzature/>: questo permette di individuare la denuncia
                'già oggetto di elaborazione
                'Tuttavia per il pool di denuncie agricole occorre rispettare l'ordine delle qualifiche,
                'come da SIF 2011

                'Costruiamo una select XPath differente a seconda che l'errore interessi il raggruppamento
                'denuncia agricola o meno.

                'Ricaviamo l'xpath che individua il nodo contestuale per la codifica della forzatura;
                'Per fare ciò occorre distinguere a seconda del tipo di denuncia
                Select Case tipoDen
                    Case GestGravita.TipoDenuncia.PosContributivaIndividuale
                        xpath = "*//Azienda[AnnoMeseDenuncia = '" & AnnoMese & "']/PosContributiva[Matricola = '" & Matricola & "']/DenunciaIndividuale[CFLavoratore = '" & CFLavoratore & "' and Qualifica1='" & Q1 & "'"
                        If Not String.IsNullOrEmpty(Q2) And Q2 <> "-" Then
                            xpath = xpath & String.Format(" and Qualifica2='{0}'", Q2)
                        End If
                        If Not String.IsNullOrEmpty(Q3) And Q3 <> "-" Then
                            xpath = xpath & String.Format(" and Qualifica3='{0}'", Q3)
                        End If
                        If Not String.IsNullOrEmpty(TC) Then
                            xpath = xpath & String.Format(" and TipoContribuzione='{0}'", TC)
                        End If
                        xpath = xpath & "]"
                        ' If nothing matches, DenNode is Nothing and the next line throws. The
                        ' catch then drops the whole save, so no forced file is written for any
                        ' key.
                        DenNode = Doc.SelectSingleNode(xpath)

                        'A questo punto abbiamo il nodo contestuale relativo alla riga-denuncia contenente l'errore;
                        'Andiamo a riscrivere l'attributo Forzato
                        Dim attrForzato As XmlAttribute = Doc.CreateAttribute("Forzato")
                        attrForzato.Value = "1"
                        ' Append replaces an existing attribute of the same name, so a node hit
                        ' more than once still carries one Forzato.
                        DenNode.Attributes.Append(attrForzato)

                        'Verifichiamo se esista già il sottonodo forzatura
                        'Nel caso occorre crearlo
                        xpathForzature = "Forzature"
                        forzNode = DenNode.SelectSingleNode(xpathForzature)
                        forzNuovo = False
                        ' forzNuovo is True only when the Forzature element has just been created
                        ' and still needs attaching. An existing Forzature, from the input file or
                        ' from an earlier key, is extended in place, and the new codes follow the
                        ' old ones.
                        If DenNode.SelectSingleNode(xpathForzature) Is Nothing Then
                            forzNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzature", "")
                            forzNuovo = True
                        End If
                        For Each codiceErrore In keyDen.CodiciErrore
                            'Aggiungiamo il nodo contenente l'errore della forzatura
                            Dim newNode As XmlNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzatura", "")
                            newNode.InnerText = codiceErrore
                            forzNode.AppendChild(newNode)
                        Next codiceErrore
                        ' A newly created Forzature goes in as the first child of the declaration,
                        ' ahead of its data elements.
                        If forzNuovo = True Then
                            'Appendiamo il nodo Forzatura
                            DenNode.InsertBefore(forzNode, DenNode.FirstChild)
                        End If
                    Case GestGravita.TipoDenuncia.PosContributivaAziendale
                        ' Aziendale declarations are located by period and Matricola only. The
                        ' first DenunciaAziendale under that position is the one marked.
                        xpath = "*//Azienda[AnnoMeseDenuncia = '" & AnnoMese & "']/PosContributiva[Matricola = '" & Matricola & "']/DenunciaAziendale"
                        DenNode = Doc.SelectSingleNode(xpath)

                        'A questo punto abbiamo il nodo contestuale relativo alla riga-denuncia contenente l'errore;
                        'Andiamo a riscrivere l'attributo Forzato
                        Dim attrForzato As XmlAttribute = Doc.CreateAttribute("Forzato")
                        attrForzato.Value = "1"
                        DenNode.Attributes.Append(attrForzato)

                        'Verifichiamo se esista già il sottonodo forzatura
                        'Nel caso occorre crearlo
                        xpathForzature = "Forzature"
                        forzNode = DenNode.SelectSingleNode(xpathForzature)
                        forzNuovo = False
                        If DenNode.SelectSingleNode(xpathForzature) Is Nothing Then
                            forzNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzature", "")
                            forzNuovo = True
                        End If
                        For Each codiceErrore In keyDen.CodiciErrore
                            'Aggiungiamo il nodo contenente l'errore della forzatura
                            Dim newNode As XmlNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzatura", "")
                            newNode.InnerText = codiceErrore
                            forzNode.AppendChild(newNode)
                        Next codiceErrore
                        If forzNuovo = True Then
                            'Appendiamo il nodo Forzatura
                            DenNode.InsertBefore(forzNode, DenNode.FirstChild)
                        End If
                    Case GestGravita.TipoDenuncia.PosAgri, GestGravita.TipoDenuncia.PosAgriDatiRetribuzione
                        ' PosAgri and PosAgriDatiRetribuzione keys both mark the PosAgri element
                        ' itself, so several keys can land on the same node. All three fields must
                        ' match. A key with an empty value matches only an element that exists
                        ' with empty text.
                        xpath = "*//Azienda[AnnoMeseDenuncia = '" & AnnoMese & "']/PosAgri[CIDA = '" & CIDA & "' and CIDASomministrata = '" & CIDASomministrata & "' and TipoManodopera = '" & TipoManodopera & "']"
                        DenNode = Doc.SelectSingleNode(xpath)
                        'A questo punto abbiamo il nodo contestuale relativo alla riga-denuncia contenente l'errore;
                        'Andiamo a riscrivere l'attributo Forzato
                        If DenNode.Attributes("Forzato") Is Nothing Then
                            Dim attrForzato As XmlAttribute = Doc.CreateAttribute("Forzato")
                            attrForzato.Value = "1"
                            DenNode.Attributes.Append(attrForzato)
                        End If

                        'Verifichiamo se esista già il sottonodo forzatura
                        'Nel caso occorre crearlo
                        xpathForzature = "Forzature"
                        forzNode = DenNode.SelectSingleNode(xpathForzature)
                        forzNuovo = False
                        If DenNode.SelectSingleNode(xpathForzature) Is Nothing Then
                            forzNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzature", "")
                            forzNuovo = True
                        End If
                        For Each codiceErrore In keyDen.CodiciErrore
                            'Aggiungiamo il nodo contenente l'errore della forzatura
                            Dim newNode As XmlNode = Doc.CreateNode(XmlNodeType.Element, "", "Forzatura", "")
                            newNode.InnerText = codiceErrore
                            forzNode.AppendChild(newNode)
                        Next codiceErrore
                        If forzNuovo = True Then
                            'Appendiamo il nodo Forzatura
                            DenNode.InsertBefore(forzNode, DenNode.FirstChild)
                        End If

                    Case Else
                        Continue For
                End Select

                
            Next idDen

            'Memorizzazione del file forzato
            Doc.Save(m_NomeFileForzato)

            'Andiamo a disabilitare la visualizzazione del form
            m_Continua = 1
            ' Closing ends the ShowDialog opened from Display(0), which hands control back to
            ' CaricaErrori.
            Me.Close()
        Catch ex As Exception
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            ' Clearing the name tells CaricaErrori to keep the original file.
            m_NomeFileForzato = ""
            m_Continua = 2
            SalvaForzato = False
            MsgBox("errore n." & Err.Number & _
                "Err.Description: " & Err.Description & _
                "Err.Source : " & Err.Source & _
                "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical, Nothing)
        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Fine metodo")
        Return SalvaForzato
    End Function

    ''' <summary>
    ''' Reads the blocking errors from nomeFileErr, builds one KeyDenuncia per declaration, then
    ''' runs the dialog. NomeFileUniEMens is ByRef: after forcing it holds the path of the _Forz
    ''' copy.
    ''' </summary>
    Public Function CaricaErrori(ByVal nomeFileErr As String, ByRef NomeFileUniEMens As String) As Boolean
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo (nomeFileErr={0}, NomeFileUniEMens={1})", nomeFileErr, NomeFileUniEMens))
        ' esito turns False only on an unknown context or an exception. Forcing and cancelling
        ' both leave it True, so the outcome has to be read from Continua and from
        ' NomeFileUniEMens.
        Dim esito As Boolean = True
        Dim Ist_CFAzienda As Boolean
        Dim Ist_AnnoMeseDenuncia As Boolean
        Dim Ist_Matricola As Boolean
        Dim Ist_CFLavoratore As Boolean
        Dim Ist_Qualifica As Boolean
        Dim Ist_TipoContribuzione As Boolean
        Dim Ist_CIDA As Boolean
        Dim Ist_CIDASomministrata As Boolean
        Dim Ist_TipoManodopera As Boolean
        Dim Ist_CodErrore As Boolean
        Dim Aggiungi As Boolean

        Dim espressioneXPath As String
        Dim XNIt As XPath.XPathNodeIterator
        Dim XNav As XPath.XPathNavigator
        Dim XDoc As XPath.XPathDocument
        Dim XPathExp As XPath.XPathExpression
        Dim nodoErrore As XPath.XPathNavigator
        Dim tagValore As String
        Dim CFAzienda As String = ""
        Dim AnnoMeseDenuncia As String = ""
        Dim Matricola As String = ""
        Dim CFLavoratore As String = ""
        Dim Qualifica As String = ""
        Dim TipoContribuzione As String = ""
        Dim CIDA As String = ""
        Dim CIDASomministrata As String = ""
        Dim TipoManodopera As String = ""
        Dim CodErrore As String = ""
        Dim contesto As String = ""
        Dim altroEnte As Boolean

        Dim tipoDen As TipoDenuncia
        Dim cntTrspAgriPrec As Boolean
        Dim currentKeyDen As KeyDenuncia
        Dim mnIdDenCorrente As KeyDenuncia

        Dim enteMatricola As String = ""
        '-- Numero delle denuncie in errata
        Dim NDen As Int32 = 0
        '-- Contiene l'array list delle chiavi delle denunce errate
        Dim aDen As New ArrayList
        '-- Numero de file ancora da analizzare
        Dim mnIdDenErr As Integer

        CaricaErrori = True

        Ist_CFAzienda = True
        Ist_AnnoMeseDenuncia = True
        Ist_Matricola = True
        Ist_CFLavoratore = True
        Ist_Qualifica = True
        Ist_TipoContribuzione = True
        Ist_TipoManodopera = True
        Ist_CIDA = True
        Ist_CIDASomministrata = True
        Ist_TipoManodopera = True
        cntTrspAgriPrec = True
        currentKeyDen = Nothing
        tipoDen = TipoDenuncia.PosContributivaIndividuale
        Aggiungi = True


        CaricaErrori = True

        lblMsg.Text = "Attenzione!" & vbCrLf
        lblMsg.Text = lblMsg.Text & "La forzatura comporta l'invio di denunce individuali e/o aziendali errate: "
        lblMsg.Text = lblMsg.Text & "le successive fasi di controllo potrebbero richiederne la rettifica." & vbCrLf

        m_nomeFileUniEMens = NomeFileUniEMens
        m_nomeFileErr = nomeFileErr

        Try
            m_ArrayList = New ArrayList

            m_nomeFileErr = nomeFileErr

            XDoc = New XPath.XPathDocument(m_nomeFileErr)

            XNav = XDoc.CreateNavigator()

            '-- Andiamo a cercare i nodi <Errore ... contesto="PosAgriDatiPerRetribuzioneRiemp"> che si trovano all'interno dei raggruppamenti 
            '-- <Errore gravita="2"> e memorizziamo il valore del tag <Valore>. Il tag Valore è sempre il primo tag figlio

            espressioneXPath = "*//Errore[@gravita='2']"
            XPathExp = XNav.Compile(espressioneXPath)
            XNIt = XNav.Select(XPathExp)

            '-- Ci salviamo il numero di denunce errate
            NDen = XNIt.Count
            'ed iniziamo a innescare il processo di scorrimento dell'array

            '-------------------------------------------------------------------------------------------------------
            '-- Ciclo sulla lista dei nodi di errore <Errore>

            While XNIt.MoveNext
                '-- Ritorno della direttiva qui sotto:
                '-- se facciamo uno switch tramite select case ritorna la stringa, il tipo.
                contesto = XNIt.Current.GetAttribute("contesto", "")
                ' DenunciaAziendale is tested before DenunciaIndividuale, and both are tested as
                ' substrings, so a context containing both names counts as aziendale. The two
                ' agricultural contexts must match exactly.
                If InStr(contesto, "DenunciaAziendale") > 0 Then
                    tipoDen = TipoDenuncia.PosContributivaAziendale
                ElseIf InStr(contesto, "DenunciaIndividuale") > 0 Then
                    tipoDen = TipoDenuncia.PosContributivaIndividuale

                ElseIf contesto = "PosAgri" Then
                    tipoDen = TipoDenuncia.PosAgri

                ElseIf contesto = "PosAgri/DenunciaAgriIndividuale/DatiAgriRetribuzione" Then
                    tipoDen = TipoDenuncia.PosAgriDatiRetribuzione
                Else
                    '-- se arrivo qui c'è un errore 
                    CaricaErrori = False
                    ' An unknown context stops reading any further errors and makes the function
                    ' return False.
                    esito = False
                    MsgBox("Attenzione: ci sono stati problemi in fase di elaborazione interna, " & _
                        "impossibile determinare il tipo di denuncia dal contesto dell'errore (" & contesto & _
                        "). Si prega di riportare l'errore al supporto informatico.", MsgBoxStyle.Critical)
                End If

                ''-- Se si è verificato un errore non esce dalla procedura
                If Not CaricaErrori Then
                    Exit While
                End If

                '-- ogni volta che inizio un nuovo ciclo setto però il t
                Ist_CFAzienda = True                                    '-- variabile per controllare se si trova lo <CFAzienda> del nodo letto
                Ist_AnnoMeseDenuncia = True                             '-- variabile per controllare se si trova lo <CodAnnoMeseDenuncia> del nodo letto
                Ist_Matricola = True                                    '-- variabile per controllare se si trova lo <Matricola> del nodo letto
                Ist_CFLavoratore = True                                 '-- variabile per controllare se si trova lo <CFLavoratore> del nodo letto
                Ist_Qualifica = True                                    '-- variabile per controllare se si trova lo <Qualifica1> del nodo letto
                Ist_TipoContribuzione = True                            '-- variabile per controllare se si trova <TipoContribuzione> del nodo letto
                Ist_CIDA = True                                         '-- variabile per controllare se si trova <CIDA> del nodo letto
                Ist_CIDASomministrata = True                            '-- variabile per controllare se si trova <CIDASomministrata> del nodo letto
                Ist_TipoManodopera = True                               '-- variabile per controllare se si trova <TipoManodopera> del nodo letto
                Ist_CodErrore = True                                    '-- variabile per controllare se si trova il <Err.Codice >
                ' The flags are reset for each Errore, but the field values are not. A field
                ' missing from this Errore keeps the value read from an earlier one, and that
                ' value still goes into the key and into FindKeyDenuncia.
                altroEnte = False

                ' An Errore without child elements adds no key. Each child names its field in the
                ' valore attribute and carries the value as text.
                If XNIt.Current.MoveToFirstChild Then
                    '-- Ricaviamo il valore del tag <Valore  dell'errore corrente
                    tagValore = XNIt.Current.GetAttribute("valore", "")
                    Select Case tagValore
                        ' After a BRMP or BRCIG child, any later AnnoMeseDenuncia, Matricola,
                        ' CFLavoratore, Qualifica and TipoContribuzione children of the same
                        ' Errore are skipped, and the previous values stay. CFAzienda, CIDA,
                        ' CIDASomministrata, TipoManodopera and the code are still read. Children
                        ' that come before the marker are read normally.
                        Case "BRMP", "BRCIG"
                            altroEnte = True

                        Case "CFAzienda"
                            If CFAzienda = XNIt.Current.Value Then
                                '-- Se il TAG CFAzienda è uguale a quello precedente lo ignoro
                                Ist_CFAzienda = False
                            Else
                                '-- Se il TAG CFAzienda è diverso lo memorizzo
                                CFAzienda = XNIt.Current.Value
                            End If

                        Case "AnnoMeseDenuncia"
                            If Not altroEnte Then
                                If AnnoMeseDenuncia = XNIt.Current.Value Then
                                    '-- Se il TAG AnnoMeseDenuncia è uguale a quello precedente lo ignoro
                                    Ist_AnnoMeseDenuncia = False
                                Else
                                    '-- Se il TAG AnnoMeseDenuncia è diverso lo memorizzo
                                    AnnoMeseDenuncia = XNIt.Current.Value
                                End If
                            End If

                        Case "Matricola"
                            If Not altroEnte Then
                                If Matricola = XNIt.Current.Value Then
                                    '-- Se il TAG Matricola è uguale a quello precedente lo ignoro
                                    Ist_Matricola = False
                                Else
                                    '-- Se il TAG Matricola è diverso lo memorizzo
                                    Matricola = XNIt.Current.Value
                                End If
                            End If

                        Case "CFLavoratore"
                            If Not altroEnte Then
                                If CFLavoratore = XNIt.Current.Value Then
                                    '-- Se il TAG CFLavoratore è uguale a quello precedente lo ignoro
                                    Ist_CFLavoratore = False
                                Else
                                    '-- Se il TAG CFLavoratore è diverso lo memorizzo
                                    CFLavoratore = XNIt.Current.Value
                                End If
                            End If

                        Case "Qualifica"
                            If Not altroEnte Then
                                If Qualifica = XNIt.Current.Value Then
                                    '-- Se il TAG Qualifica è uguale a quello precedente lo ignoro
                                    Ist_Qualifica = False
                                Else
                                    '-- Se il TAG Qualifica è diverso lo memorizzo
                                    Qualifica = XNIt.Current.Value
                                End If
                            End If

                        Case "TipoContribuzione"
                            If Not altroEnte Then
                                If TipoContribuzione = XNIt.Current.Value Then
                                    '-- Se il TAG TipoContribuzione è uguale a quello precedente lo ignoro
                                    Ist_TipoContribuzione = False
                                Else
                                    '-- Se il TAG TipoContribuzione è diverso lo memorizzo
                                    TipoContribuzione = XNIt.Current.Value
                                End If
                            End If

                        Case "CIDA"
                            If CIDA = XNIt.Current.Value Then
                                '-- Se il TAG CIDA è uguale a quello precedente lo ignoro
                                Ist_CIDA = False
                            Else
                                '-- Se il TAG CIDA è diverso lo memorizzo
                                CIDA = XNIt.Current.Value
                            End If

                        Case "CIDASomministrata"
                            If CIDASomministrata = XNIt.Current.Value Then
                                '-- Se il TAG CIDASomministrata è uguale a quello precedente lo ignoro
                                Ist_CIDASomministrata = False
                            Else
                                '-- Se il TAG CIDASomministrata è diverso lo memorizzo
                                CIDASomministrata = XNIt.Current.Value
                            End If

                        Case "TipoManodopera"
                            If TipoManodopera = XNIt.Current.Value Then
                                '-- Se il TAG TipoManodopera  è uguale a quello precedente lo ignoro
                                Ist_TipoManodopera = False
                            Else
                                '-- Se il TAG TipoManodopera  è diverso lo memorizzo
                                TipoManodopera = XNIt.Current.Value
                            End If

                        Case "Cod. Errore"
                            '-- memorizzo il Codice dell'errore
                            If CodErrore = XNIt.Current.Value Then
                                '-- Se il TAG Cod. Errore è uguale a quello precedente lo ignoro
                                Ist_CodErrore = False
                            Else
                                CodErrore = XNIt.Current.Value
                                ' Only the text before the first " (" is kept, so "E12 (testo)"
                                ' becomes "E12".
                                If CodErrore.IndexOf(" (") > -1 Then
                                    CodErrore = CodErrore.Substring(0, CodErrore.IndexOf(" ("))
                                End If
                            End If

                    End Select

                    '-- A questo punto vado sui fratelli successivi e se ce n'è uno memorizzo il valore dell'attributo "valore"
                    While XNIt.Current.MoveToNext
                        ' Siblings get the same handling as the first child. Their order matters
                        ' only for the BRMP/BRCIG rule.
                        tagValore = XNIt.Current.GetAttribute("valore", "")
                        Select Case tagValore
                            Case "BRMP", "BRCIG"
                                altroEnte = True
                            Case "CFAzienda"
                                If CFAzienda = XNIt.Current.Value Then
                                    '-- Se il TAG CFAzienda è uguale a quello precedente lo ignoro
                                    Ist_CFAzienda = False
                                Else
                                    '-- Se il TAG CFAzienda è diverso lo memorizzo
                                    CFAzienda = XNIt.Current.Value
                                End If

                            Case "AnnoMeseDenuncia"
                                If Not altroEnte Then
                                    If AnnoMeseDenuncia = XNIt.Current.Value Then
                                        '-- Se il TAG AnnoMeseDenuncia è uguale a quello precedente lo ignoro
                                        Ist_AnnoMeseDenuncia = False
                                    Else
                                        '-- Se il TAG AnnoMeseDenuncia è diverso lo memorizzo
                                        AnnoMeseDenuncia = XNIt.Current.Value
                                    End If
                                End If

                            Case "Matricola"
                                If Not altroEnte Then
                                    If Matricola = XNIt.Current.Value Then
                                        '-- Se il TAG Matricola è uguale a quello precedente lo ignoro
                                        Ist_Matricola = False
                                    Else
                                        '-- Se il TAG Matricola è diverso lo memorizzo
                                        Matricola = XNIt.Current.Value
                                    End If
                                End If

                            Case "CFLavoratore"
                                If Not altroEnte Then
                                    If CFLavoratore = XNIt.Current.Value Then
                                        '-- Se il TAG CFLavoratore è uguale a quello precedente lo ignoro
                                        Ist_CFLavoratore = False
                                    Else
                                        '-- Se il TAG CFLavoratore è diverso lo memorizzo
                                        CFLavoratore = XNIt.Current.Value
                                    End If
                                End If

                            Case "Qualifica"
                                If Not altroEnte Then
                                    If Qualifica = XNIt.Current.Value Then
                                        '-- Se il TAG Qualifica è uguale a quello precedente lo ignoro
                                        Ist_Qualifica = False
                                    Else
                                        '-- Se il TAG Qualifica è diverso lo memorizzo
                                        Qualifica = XNIt.Current.Value
                                    End If
                                End If

                            Case "TipoContribuzione"
                                If Not altroEnte Then
                                    If TipoContribuzione = XNIt.Current.Value Then
                                        '-- Se il TAG TipoContribuzione è uguale a quello precedente lo ignoro
                                        Ist_TipoContribuzione = False
                                    Else
                                        '-- Se il TAG TipoContribuzione è diverso lo memorizzo
                                        TipoContribuzione = XNIt.Current.Value
                                    End If
                                End If

                            Case "CIDA"
                                If CIDA = XNIt.Current.Value Then
                                    '-- Se il TAG CIDA è uguale a quello precedente lo ignoro
                                    Ist_CIDA = False
                                Else
                                    '-- Se il TAG CIDA è diverso lo memorizzo
                                    CIDA = XNIt.Current.Value
                                End If

                            Case "CIDASomministrata"
                                If CIDASomministrata = XNIt.Current.Value Then
                                    '-- Se il TAG CIDASomministrata è uguale a quello precedente lo ignoro
                                    Ist_CIDASomministrata = False
                                Else
                                    '-- Se il TAG CIDASomministrata è diverso lo memorizzo
                                    CIDASomministrata = XNIt.Current.Value
                                End If

                            Case "TipoManodopera"
                                If TipoManodopera = XNIt.Current.Value Then
                                    '-- Se il TAG TipoManodopera  è uguale a quello precedente lo ignoro
                                    Ist_TipoManodopera = False
                                Else
                                    '-- Se il TAG TipoManodopera  è diverso lo memorizzo
                                    TipoManodopera = XNIt.Current.Value
                                End If

                            Case "Cod. Errore"
                                '-- memorizzo il Codice dell'errore
                                If CodErrore = XNIt.Current.Value Then
                                    '-- Se il TAG Cod. Errore è uguale a quello precedente lo ignoro
                                    Ist_CodErrore = False
                                Else
                                    CodErrore = XNIt.Current.Value
                                    If CodErrore.IndexOf(" (") > -1 Then
                                        CodErrore = CodErrore.Substring(0, CodErrore.IndexOf(" ("))
                                    End If
                                End If
                        End Select
                    End While

                    '-- Se dal cliclo di MoveToNext sopra non è riuscito ad andare sul fratello successivo non entrerà nel ciclo
                    '-- la variabile Aggiungi sarà true, in caso contrario verrà messo false perchè
                    '-- l'ho già salvata in un precedente iterazione.
                    Dim mp = String.Empty
                    'Puntatore al precedente o attuale nodo creato 
                    Select Case tipoDen
                        ' Grouping works only on adjacent errors. Each Errore's values are
                        ' compared with the previous Errore's values, not with every key already
                        ' built. If the errors of one declaration are split by another
                        ' declaration's errors, a second key is built for it and the dialog shows
                        ' it twice.
                        Case TipoDenuncia.PosContributivaIndividuale
                            ' A new individual key is added when CFAzienda, Matricola,
                            ' AnnoMeseDenuncia, CFLavoratore, Qualifica or TipoContribuzione
                            ' differs from the previous Errore. Otherwise this Errore counts as
                            ' another error of an existing key, and only its code is merged.
                            If Ist_CFAzienda Or Ist_Matricola Or Ist_AnnoMeseDenuncia Or Ist_CFLavoratore _
                            Or Ist_Qualifica Or Ist_TipoContribuzione Then

                                m_ArrayList.Add(New KeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, _
                                    Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera, CodErrore))
                                Aggiungi = True

                            Else
                                'Andiamo a cercare la key corrispondente alla denuncia in esame
                                mnIdDenCorrente = FindKeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                ' Codes already present in the key are not added again.
                                If mnIdDenCorrente IsNot Nothing Then
                                    If Not mnIdDenCorrente.CodiciErrore.Contains(CodErrore) Then
                                        mnIdDenCorrente.CodiciErrore.Add(CodErrore)
                                    End If
                                Else
                                    'Case che non dovrebbe verificarsi: chiave non trovata
                                    'Gestione dell'eccezione
                                    mp = String.Format("Si è verificato un errore non previsto durante l'elaborazione, non è stato possibile recuperare la chiave denuncia corrispondente a TipoDen={0}, Matricola={1}, AnnoMese={2}, CFLav={3}, Qualifica={4}, TC={5}, cida={6}, cidaSomministrata={7}, tipoManodopera={8}",
                                                                            tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                    ' The throw reaches the outer catch. esito becomes False and
                                    ' the dialog is not shown.
                                    Throw New Exception(mp)
                                End If
                            End If
                        Case TipoDenuncia.PosContributivaAziendale
                            ' An aziendale key is added when CFAzienda, Matricola or
                            ' AnnoMeseDenuncia changed, or when Aggiungi is True. Aggiungi is True
                            ' at the start and after an individual or PosAgri key has been added.
                            ' For example, an individual error followed by an aziendale error with
                            ' the same Matricola and period still produces a new aziendale key. A
                            ' second aziendale error with unchanged fields then only merges its
                            ' code.
                            If Ist_CFAzienda Or Ist_Matricola Or Ist_AnnoMeseDenuncia Or Aggiungi Then
                                m_ArrayList.Add(New KeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, _
                                    Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera, CodErrore))
                                Aggiungi = False

                            Else
                                'Andiamo a cercare la key corrispondente alla denuncia in esame
                                mnIdDenCorrente = FindKeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                If mnIdDenCorrente IsNot Nothing Then
                                    If Not mnIdDenCorrente.CodiciErrore.Contains(CodErrore) Then
                                        mnIdDenCorrente.CodiciErrore.Add(CodErrore)
                                    End If
                                Else
                                    'Case che non dovrebbe verificarsi: chiave non trovata
                                    'Gestione dell'eccezione
                                    mp = String.Format("Si è verificato un errore non previsto durante l'elaborazione, non è stato possibile recuperare la chiave denuncia corrispondente a TipoDen={0}, Matricola={1}, AnnoMese={2}, CFLav={3}, Qualifica={4}, TC={5}, cida={6}, cidaSomministrata={7}, tipoManodopera={8}",
                                                                            tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                    Throw New Exception(mp)
                                End If
                            End If

                        Case TipoDenuncia.PosAgri
                            ' A PosAgri key is added on a change of CFAzienda, AnnoMeseDenuncia,
                            ' CIDA, CIDASomministrata or TipoManodopera. Adding it sets Aggiungi
                            ' to True, so the next aziendale or DatiRetribuzione error opens a key
                            ' of its own.
                            If Ist_CFAzienda Or Ist_AnnoMeseDenuncia Or Ist_CIDA Or Ist_CIDASomministrata _
                            Or Ist_TipoManodopera Then
                                m_ArrayList.Add(New KeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, _
                                    Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera, CodErrore))
                                Aggiungi = True
                            Else
                                'Andiamo a cercare la key corrispondente alla denuncia in esame
                                mnIdDenCorrente = FindKeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                If mnIdDenCorrente IsNot Nothing Then
                                    If Not mnIdDenCorrente.CodiciErrore.Contains(CodErrore) Then
                                        mnIdDenCorrente.CodiciErrore.Add(CodErrore)
                                    End If
                                Else
                                    'Case che non dovrebbe verificarsi: chiave non trovata
                                    'Gestione dell'eccezione
                                    mp = String.Format("Si è verificato un errore non previsto durante l'elaborazione, non è stato possibile recuperare la chiave denuncia corrispondente a TipoDen={0}, Matricola={1}, AnnoMese={2}, CFLav={3}, Qualifica={4}, TC={5}, cida={6}, cidaSomministrata={7}, tipoManodopera={8}",
                                                                            tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                    Throw New Exception(mp)
                                End If
                            End If

                        Case TipoDenuncia.PosAgriDatiRetribuzione
                            ' This follows the same pattern as the aziendale case. A new key is
                            ' added on a change of CFAzienda, AnnoMeseDenuncia, CIDA,
                            ' CIDASomministrata or TipoManodopera, or when Aggiungi is still True.
                            ' Adding the key sets Aggiungi to False.
                            If Ist_CFAzienda Or Ist_AnnoMeseDenuncia Or Ist_CIDA Or Ist_CIDASomministrata _
                            Or Ist_TipoManodopera Or Aggiungi Then
                                m_ArrayList.Add(New KeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, _
                                    Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera, CodErrore))
                                Aggiungi = False
                            Else
                                'Andiamo a cercare la key corrispondente alla denuncia in esame
                                mnIdDenCorrente = FindKeyDenuncia(tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                If mnIdDenCorrente IsNot Nothing Then
                                    If Not mnIdDenCorrente.CodiciErrore.Contains(CodErrore) Then
                                        mnIdDenCorrente.CodiciErrore.Add(CodErrore)
                                    End If
                                Else
                                    'Case che non dovrebbe verificarsi: chiave non trovata
                                    'Gestione dell'eccezione
                                    mp = String.Format("Si è verificato un errore non previsto durante l'elaborazione, non è stato possibile recuperare la chiave denuncia corrispondente a TipoDen={0}, Matricola={1}, AnnoMese={2}, CFLav={3}, Qualifica={4}, TC={5}, cida={6}, cidaSomministrata={7}, tipoManodopera={8}",
                                                                            tipoDen, Matricola, AnnoMeseDenuncia, CFLavoratore, Qualifica, TipoContribuzione, CIDA, CIDASomministrata, TipoManodopera)
                                    Throw New Exception(mp)
                                End If
                            End If

                    End Select
                End If

            End While

            ' Display(0) opens the modal dialog and returns only after the user forces, cancels or
            ' closes it. With an empty list no dialog appears.
            If m_ArrayList.Count > 0 Then
                Display(0)
            End If

            ' The name is set only by a successful SalvaForzato, so the caller gets the _Forz copy
            ' after forcing and the original name otherwise. While the name is unset it compares
            ' equal to "" here, so nothing is replaced.
            If m_NomeFileForzato <> "" Then
                NomeFileUniEMens = m_NomeFileForzato
            End If

        Catch ex As Exception
            'Gestione di un eccezione non prevista
            PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, ex)
            esito = False
            MsgBox("errore n." & Err.Number & _
                   "Err.Description: " & Err.Description & _
                   "Err.Source : " & Err.Source & _
                   "Err.HelpFile : " & Err.HelpFile, MsgBoxStyle.Critical, Nothing)

        End Try
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Fine metodo")
        'ritorna la funzione, "True" se NON ci sono gravità bloccanti, "False" se ce ne sono e quindi c'è da rifare la denuncia
        Return esito
    End Function
    ''' <summary>
    ''' A linear search that returns the first key equal on type and all eight key fields, or
    ''' Nothing. Only the whole Qualifica takes part, not Q1 to Q3.
    ''' </summary>
    Private Function FindKeyDenuncia(ByVal tipoDen As TipoDenuncia, ByVal matricola As String, ByVal annoMese As String, _
        ByVal cfLav As String, ByVal q As String, ByVal tc As String, ByVal cida As String, ByVal cidaSomministrata As String, _
        ByVal tipoManodopera As String) As KeyDenuncia
        Dim rv As KeyDenuncia = Nothing
        For Each k As KeyDenuncia In m_ArrayList
            If k.Tipo = tipoDen And k.Matricola = matricola And k.Periodo = annoMese And k.CfLav = cfLav And k.Qualifica = q And _
                k.TC = tc And k.CIDA = cida And k.CIDASomministrata = cidaSomministrata And k.TipoManodopera = tipoManodopera Then
                rv = k
                Exit For
            End If
        Next k
        Return rv
    End Function

 
    ''' <summary>
    ''' This is the same layout as in Display, plus the button panel placed directly under the
    ''' browser. wbLog.Top and wbLog.Height must be set before pnlBTN.Top reads them.
    ''' </summary>
    Private Sub GestGravita_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        lblMsg.Top = picTesta.Top + picTesta.Height
        lblQuanti.Top = lblMsg.Top + lblMsg.Height
        wbLog.Top = lblQuanti.Top + lblQuanti.Height - 1

        lblMsg.Left = wbLog.Left
        lblQuanti.Left = wbLog.Left
        picTesta.Left = (Me.Width - picTesta.Width) / 2

        wbLog.Width = Me.Width - 22
        wbLog.Height = Me.Height - pnlBTN.Height - lblMsg.Height - picTesta.Height - lblQuanti.Height - 50
        lblMsg.Width = wbLog.Width
        lblQuanti.Width = wbLog.Width
        pnlBTN.Left = (Me.Width - pnlBTN.Width) / 2
        pnlBTN.Top = wbLog.Top + wbLog.Height

    End Sub

  
    ''' <summary>
    ''' End stops the whole application at once. No forced file is written, and the caller never
    ''' gets to read Continua.
    ''' </summary>
    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        End
    End Sub

    ''' <summary>
    ''' Closing ends the dialog's ShowDialog. m_NomeFileForzato stays unset, so CaricaErrori
    ''' leaves NomeFileUniEMens unchanged.
    ''' </summary>
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        m_Continua = 2
        Me.Close()
    End Sub

    Private Sub btnContinua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinua.Click
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, String.Format("Inizio metodo"))

        ' Forcing happens only from the last key. Earlier presses just step forward, so every
        ' report has been shown before the file is written. For example, with 3 keys the presses
        ' at index 0 and 1 advance and the press at index 2 saves.
        If m_IdFile = m_ArrayList.Count - 1 Then

            ' On success this closes the form, which ends the dialog.
            If SalvaForzato() Then
                wbLog.Dispose()
                m_Continua = 1
            End If

        Else

            ' Display is called with an index above 0, so it only refreshes the dialog that is
            ' already open.
            m_IdFile = m_IdFile + 1
            Display(m_IdFile)
        End If
        PlainLogger.PlainLogger.Log(LOG_LEVEL.DEBUG, "Fine metodo")
    End Sub

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub


End Class
