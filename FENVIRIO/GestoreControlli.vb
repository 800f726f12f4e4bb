' Runs validation checks on payroll-style codes and answers each with a boolean, an integer
' status, an XML node or a fixed-layout string. Several checks split a combined code string into
' its first five characters (CodCliente) and the rest (CodPeriodo), then apply hard-coded rules.
' Other checks look up rows in XML tables whose paths come from ResolveFileUrl. The remaining
' methods wrap three table objects, TabQB, TabQD and TabCACSC, which are created on first use,
' shared by later calls and released in Dispose. Compatibile and CompatibileQTC share the bCercaPT
' field, so the first must set it before it calls the second.
Imports System.Web
Imports BRANEBEX
Imports System.Configuration
Imports System.ServiceModel.OperationContext
Imports System.ServiceModel.Channels
Imports System.Xml.XPath
Imports System.Xml

Public Class GestoreControlli
    Implements IDisposable

    ''' <summary>
    ''' Hand-off between Compatibile and CompatibileQTC. Compatibile resets it on every call that
    ''' reaches the lookup, and it is True only after the Case Else branch with Qual2 "P", "V" or
    ''' "M". CompatibileQTC reads it to decide whether a second lookup is required.
    ''' </summary>
    Private bCercaPT As Boolean = False
    ''' <summary>
    ''' Created on the first call to NodoCodUffQB or StringaCodUffQB and then reused by later calls;
    ''' released by Dispose.
    ''' </summary>
    Private m_TabQB As TabQB
    ''' <summary>
    ''' Created on the first call to NodoCodUffQD or StringaCodUffQD and then reused; released by
    ''' Dispose.
    ''' </summary>
    Private m_TabQD As TabQD
    ''' <summary>
    ''' Shared by EsisteCA, EsisteCSC, CompatibilitaCACA and CompatibilitaCACSC. Whichever of them
    ''' runs first creates it, and Dispose releases it.
    ''' </summary>
    Private m_TabCACSC As TabCACSC

    ''' <summary>
    ''' Turns the Qual1/Qual2 pair into one qualification code and asks CompatibileQTC whether that
    ''' code may be used with TipoContribuzione. Examples: Qual1 "1" with Qual2 "P" gives "O"; Qual1
    ''' "E" with Qual2 "F" gives "2"; Qual1 "7" with Qual2 "V" gives "7" and also sets bCercaPT. If
    ''' Qual2 is not F, P, V or M, QualificaDM stays "", and the lookup then matches only rows whose
    ''' qualifica is empty.
    ''' </summary>
    Public Function Compatibile(ByVal Qual1 As String, ByVal Qual2 As String, ByVal TipoContribuzione As String) As Boolean

        Dim bCorrect As Boolean = False
        Dim QualificaDM As String = ""
        Dim bIncompatibile As Boolean = False

        ' An empty or "00" contribution type accepts any pair without reading the XML. VB string
        ' comparison treats Nothing as "", so a Nothing argument also takes this path.
        If TipoContribuzione = "" Or TipoContribuzione = "00" Then
            bCorrect = True
        Else
            ' Reset so that a True value left by an earlier call cannot force the extra check on
            ' this one.
            bCercaPT = False
            Select Case Qual1
                Case "1"
                    Select Case Qual2
                        Case "F"
                            QualificaDM = "1"
                        Case "P", "V", "M"
                            QualificaDM = "O"
                    End Select
                Case "2", "P", "Q", "E", "F", "G", "H", "L", "M", "N"
                    Select Case Qual2
                        Case "F"
                            QualificaDM = "2"
                        Case "P", "V", "M"
                            QualificaDM = "Y"
                    End Select
                ' Any other Qual1 is passed through unchanged. This is the only branch that asks
                ' CompatibileQTC for the additional Y/O lookup.
                Case Else
                    Select Case Qual2
                        Case "F"
                            QualificaDM = Qual1
                        Case "P", "V", "M"
                            QualificaDM = Qual1
                            bCercaPT = True
                    End Select
            End Select
            bCorrect = CompatibileQTC(QualificaDM, TipoContribuzione)
        End If
        Return bCorrect
    End Function
    ''' <summary>
    ''' Loads the table on every call and looks for a Row whose qualifica equals QDM and whose
    ''' tipocontrib equals TC. When bCercaPT is set, a match also needs a second Row for the same TC
    ''' with qualifica "Y" or "O". Example: QDM "7" with bCercaPT True returns True only if both a
    ''' "7" row and a Y-or-O row exist for TC. Both values are placed between single quotes in the
    ''' XPath, so they must not contain one.
    ''' </summary>
    Private Function CompatibileQTC(ByVal QDM As String, ByVal TC As String) As Boolean
        Dim Result As Boolean = False
        Dim strXMLfilePathQC As String = ""
        Dim strXMLfilePathPT As String = ""
        Dim strXpathQC As String
        Dim DocXMLQC As XPathDocument
        Dim XPathNavigatorQC As XPathNavigator
        Dim XPathExpressionQC As XPathExpression
        Dim XPathIteratorQC As XPathNodeIterator

        ' There is no Try here, so a missing or unreadable file raises straight to Compatibile's
        ' caller.
        strXMLfilePathQC = Me.ResolveFileUrl("TabCompQualTC", "Controlli\XML\CompQualTC.xml")
        DocXMLQC = New System.Xml.XPath.XPathDocument(strXMLfilePathQC & "")
        '________________________________________________________________________________________
        XPathNavigatorQC = DocXMLQC.CreateNavigator()
        XPathExpressionQC = XPathNavigatorQC.Compile("/Import/Row[qualifica='" & QDM & "' and tipocontrib = '" & TC & "']")
        XPathIteratorQC = XPathNavigatorQC.Select(XPathExpressionQC)

        ' Count walks the whole selection. Only whether it is zero matters here.
        If XPathIteratorQC.Count > 0 Then
            If bCercaPT Then
                XPathExpressionQC = XPathNavigatorQC.Compile("/Import/Row[(qualifica='Y' and tipocontrib = '" & TC & "') or (qualifica='O' and tipocontrib = '" & TC & "')]")
                XPathIteratorQC = XPathNavigatorQC.Select(XPathExpressionQC)
                If XPathIteratorQC.Count > 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Else
                Result = True
            End If
        Else
            Result = False
        End If

        Return Result

    End Function
    ''' <summary>
    ''' Returns True when the incompatibility table has a Row pairing TC with Q3; finding a row
    ''' means the pair is incompatible. Qdata takes no part in the lookup.
    ''' </summary>
    Public Function IncompatibileQ3TC(ByVal Q3 As String, ByVal TC As String, ByVal Qdata As String) As Boolean
        Dim Result As Boolean = False
        Dim strXMLfilePathQC As String = ""
        Dim strXpathQC As String
        Dim DocXMLQC As XPathDocument
        Dim XPathNavigatorQC As XPathNavigator
        Dim XPathExpressionQC As XPathExpression
        Dim XPathIteratorQC As XPathNodeIterator

        'IncompatibileQ3TC
        strXMLfilePathQC = ResolveFileUrl("TabIncompQual3TC", "Controlli\XML\IncompQual3TC.xml")
        Try
            DocXMLQC = New System.Xml.XPath.XPathDocument(strXMLfilePathQC & "")
            '________________________________________________________________________________________
            XPathNavigatorQC = DocXMLQC.CreateNavigator()
            XPathExpressionQC = XPathNavigatorQC.Compile("/Import/Row[tipocontrib='" & TC & "' and qual3 = '" & Q3 & "']")
            XPathIteratorQC = XPathNavigatorQC.Select(XPathExpressionQC)
            If XPathIteratorQC.Count > 0 Then
                Result = True
            Else
                Result = False
            End If

        Catch ex As Exception
            Result = False
            ' Re-raises the error with "IncompatibileQ3TC-->" added in front of its source, so the
            ' False assigned above is never returned to the caller.
            Err.Raise(Err.Number, "IncompatibileQ3TC-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return Result

    End Function

    ''' <summary>
    ''' Starts from True and rejects by CodCliente. The three listed codes are always rejected.
    ''' "11502" needs CodPeriodo to contain 2N, 2S or 9N, and "30101" needs 6A, 6B or 6C. Example:
    ''' strCC "11502AB2N" splits into "11502" and "AB2N"; 2N is found, so the result is True. InStr
    ''' matches anywhere in CodPeriodo, so a pair can also be matched across two adjacent codes.
    ''' </summary>
    Public Function CompatibileMalattia(ByVal strCC As String, ByVal CodEvento As String) As Boolean

        Dim bCorrect As Boolean = True
        Dim CodPeriodo As String
        Dim CodCliente As String

        CodCliente = Left(strCC, 5)
        ' strCC must have at least five characters. Otherwise Len - 5 is negative and Right raises
        ' an ArgumentException; Nothing has length 0, so it fails the same way.
        CodPeriodo = Right(strCC, Len(strCC) - 5)

        Select Case CodCliente
            Case "10106", "11901", "12001"
                bCorrect = False
            Case "11502"
                If InStr(CodPeriodo, "2N") = 0 And InStr(CodPeriodo, "2S") = 0 And InStr(CodPeriodo, "9N") = 0 Then
                    bCorrect = False
                End If
            Case "30101"
                If InStr(CodPeriodo, "6A") = 0 And InStr(CodPeriodo, "6B") = 0 And InStr(CodPeriodo, "6C") = 0 Then
                    bCorrect = False
                End If
        End Select

        Return bCorrect

    End Function
    ''' <summary>
    ''' Same split and 11502 rule as CompatibileMalattia, but "30101" is always rejected here
    ''' instead of needing 6A, 6B or 6C.
    ''' </summary>
    Public Function CompatibileMaternita(ByVal strCC As String, ByVal CodEvento As String) As Boolean
        Dim bCorrect As Boolean = True
        Dim CodPeriodo As String
        Dim CodCliente As String

        CodCliente = Left(strCC, 5)
        CodPeriodo = Right(strCC, Len(strCC) - 5)

        Select Case CodCliente
            Case "10106", "11901", "12001", "30101"
                bCorrect = False
            Case "11502"
                If InStr(CodPeriodo, "2N") = 0 And InStr(CodPeriodo, "2S") = 0 And InStr(CodPeriodo, "9N") = 0 Then
                    bCorrect = False
                End If
        End Select

        Return bCorrect

    End Function
    ''' <summary>
    ''' Starts from False. It accepts when CodCliente begins with "113" or "413", or, failing that,
    ''' when Qual1 is "6". CodPeriodo is not read, but computing it still makes a strCC shorter than
    ''' five characters raise.
    ''' </summary>
    Public Function CompatibileImponibile(ByVal strCC As String, ByVal Qual1 As String) As Boolean
        Dim bCorrect As Boolean = False
        Dim CodPeriodo As String
        Dim CodCliente As String

        CodCliente = Left(strCC, 5)
        CodPeriodo = Right(strCC, Len(strCC) - 5)

        If Left(CodCliente, 3) = "113" Or Left(CodCliente, 3) = "413" Then
            bCorrect = True
        ElseIf Qual1 = "6" Then
            bCorrect = True
        End If

        Return bCorrect


    End Function
    ''' <summary>
    ''' A CodPeriodo containing 1M or 1N is rejected whatever the CodCliente. Otherwise "11502"
    ''' needs 2N, 2S or 9N, and "12001" is always rejected.
    ''' </summary>
    Public Function CompatibileL88(ByVal strCC As String, ByVal CodEvento As String) As Boolean

        Dim bCorrect As Boolean = True
        Dim CodPeriodo As String
        Dim CodCliente As String

        CodCliente = Left(strCC, 5)
        CodPeriodo = Right(strCC, Len(strCC) - 5)

        If InStr(CodPeriodo, "1M") > 0 Or InStr(CodPeriodo, "1N") > 0 Then
            bCorrect = False
        Else
            Select Case CodCliente
                Case "11502"
                    If InStr(CodPeriodo, "2N") = 0 And InStr(CodPeriodo, "2S") = 0 And InStr(CodPeriodo, "9N") = 0 Then
                        bCorrect = False
                    End If
                Case "12001"
                    bCorrect = False
            End Select
        End If
        Return bCorrect

    End Function
    ''' <summary>
    ''' Works in two stages. First, a 2B in CodPeriodo rejects. A CodCliente starting with 2, 3, 6
    ''' or 7, or equal to one of the three listed codes, must contain 2X, 3X, 5J or 5K. Second, a
    ''' result that is still True is rejected when Qual1 is 3, 4, 5, 6 or 9. Example: "30000XX5J"
    ''' with Qual1 "1" returns True; the same string with Qual1 "4" returns False.
    ''' </summary>
    Public Function CompatibileCig(ByVal strCC As String, ByVal Qual1 As String, ByVal CodEvento As String) As Boolean

        Dim bCorrect As Boolean = True
        Dim CodPeriodo As String
        Dim CodCliente As String

        CodCliente = Left(strCC, 5)
        CodPeriodo = Right(strCC, Len(strCC) - 5)

        If InStr(CodPeriodo, "2B") > 0 Then
            bCorrect = False
        ElseIf Left(CodCliente, 1) = "2" Or Left(CodCliente, 1) = "3" Or Left(CodCliente, 1) = "6" Or Left(CodCliente, 1) = "7" Or _
            CodCliente = "11502" Or _
            CodCliente = "11504" Or _
            CodCliente = "11808" Then
            If InStr(CodPeriodo, "2X") = 0 And InStr(CodPeriodo, "3X") = 0 And InStr(CodPeriodo, "5J") = 0 And InStr(CodPeriodo, "5K") = 0 Then
                bCorrect = False
            End If
        End If
        If bCorrect Then
            If Qual1 = "3" Or Qual1 = "4" Or Qual1 = "5" Or Qual1 = "6" Or Qual1 = "9" Then
                bCorrect = False
            End If
        End If

        Return bCorrect

    End Function
    ''' <summary>
    ''' Selects every Row for TipoLav and treats each child element as one condition, where an empty
    ''' value means "any". A Row matches when all six flags stay True, and the first matching Row
    ''' makes the result True. If no Row exists or none matches, the result is False. Every
    ''' exception, including a strCC that is too short, is caught, so errors also yield False.
    ''' </summary>
    Public Function CompatibileTipoLav(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As String, ByVal Qualif1 As String, ByVal Qualif2 As String, ByVal TC As String) As Boolean

        Dim bCorrect As Boolean = False
        Dim CodPeriodo As String
        Dim TempSTR As String
        Dim CodCliente As String

        Dim strXpath As String = ""
        Dim strXMLfilePath As String = ""
        Dim DocXML As XPathDocument
        Dim XPathNavigatorObj As XPathNavigator
        Dim XPathExpressionObj As XPathExpression
        Dim XPathIterator As XPathNodeIterator
        Dim Cau As String
        Dim CSC As String
        Dim DataDal As String
        Dim Q1 As String
        Dim Q2 As String
        Dim strMessaggio As String

        strXMLfilePath = Me.ResolveFileUrl("TabCompTipoLav", "Controlli\XML\CompTipoLav.xml")
        '________________________________________________________________________________________
        Try
            Dim bDalOk As Boolean
            Dim bCscOk As Boolean
            Dim bCAOk As Boolean
            Dim bQual1Ok As Boolean
            Dim bQual2Ok As Boolean
            Dim bTCOk As Boolean

            ' Inside the Try, so a strCC shorter than five characters ends in False rather than an
            ' exception.
            CodCliente = Left(strCC, 5)
            CodPeriodo = Right(strCC, Len(strCC) - 5)

            DocXML = New System.Xml.XPath.XPathDocument(strXMLfilePath & "")
            XPathNavigatorObj = DocXML.CreateNavigator()
            XPathExpressionObj = XPathNavigatorObj.Compile("/Import/Row[TipoLavoratore = '" & TipoLav & "']")
            XPathIterator = XPathNavigatorObj.Select(XPathExpressionObj)
            If XPathIterator.Count > 0 Then
                Dim XPNI As XPathNodeIterator

                XPNI = XPathIterator
                Do While XPNI.MoveNext()
                    ' The inner loop below calls MoveToNext before it reads, so testing starts
                    ' from the Row's second child element.
                    XPNI.Current.MoveToFirstChild()

                    ' Reset for each Row, so a condition that failed on an earlier Row does not
                    ' carry over.
                    bDalOk = True
                    bCscOk = True
                    bCAOk = True
                    bQual1Ok = True
                    bQual2Ok = True
                    bTCOk = True

                    Do While XPNI.Current.MoveToNext()
                        Select Case XPNI.Current.Name
                            Case "Dal"
                                DataDal = XPNI.Current.Value
                                If DataDal = "" Then
                                ElseIf DataDal > Dal Then
                                    bDalOk = False
                                End If
                            Case "CSC"
                                CSC = XPNI.Current.Value
                                If CSC = "" Then
                                Else
                                    If TipoLav = "M" Or TipoLav = "BR" Then
                                        ' For worker types M and BR only the first three
                                        ' characters are compared. CodCliente stays shortened for
                                        ' the remaining Rows; later CSC values are shortened the
                                        ' same way, so the comparison still lines up.
                                        CSC = Left(CSC, 3)
                                        CodCliente = Left(CodCliente, 3)
                                    End If
                                    If CSC <> CodCliente Then
                                        bCscOk = False
                                    End If
                                End If

                            Case "CA"
                                Cau = XPNI.Current.Value
                                If Cau = "" Then
                                ElseIf InStr(CodPeriodo, Cau) = 0 Then
                                    bCAOk = False
                                End If

                            Case "Qual1"
                                Q1 = XPNI.Current.Value
                                If Q1 = "" Then
                                ElseIf Q1 <> Qualif1 Then
                                    bQual1Ok = False
                                End If
                            Case "Qual2"
                                Q2 = XPNI.Current.Value
                                If Q2 = "" Then
                                ElseIf Q2 <> Qualif2 Then
                                    bQual2Ok = False
                                End If
                            Case "TC"
                                TempSTR = XPNI.Current.Value
                                If TempSTR = "" Then
                                ElseIf TempSTR <> TC Then
                                    bTCOk = False
                                End If
                        End Select

                    Loop
                    If bDalOk And bCscOk And bCAOk And bQual1Ok And bQual2Ok And bTCOk Then
                        bCorrect = True
                        Exit Do
                    End If
                    ' Moves the navigator back up to the Row so the outer iterator can advance to
                    ' the next Row.
                    XPNI.Current.MoveToParent()
                Loop
            End If
        Catch ex As Exception
            ' The message is kept only in this local variable; the method returns whatever
            ' bCorrect holds, which is False here.
            strMessaggio = ex.Message
        End Try

        Return bCorrect

    End Function
    ''' <summary>
    ''' Same Row matching as CompatibileTipoLav, but strCC may be either a string or an
    ''' XPathNodeIterator. For an iterator, the value of its first node is used; an empty iterator
    ''' gives "". Unlike CompatibileTipoLav, nothing here is wrapped in a Try, so file, XPath and
    ''' length errors reach the caller.
    ''' </summary>
    Public Function CompatibileTipoLav1(ByVal TipoLav As String, ByVal Dal As String, ByVal strCC As Object, ByVal Qualif1 As String, ByVal Qualif2 As String, ByVal TC As String) As Boolean

        Dim bCorrect As Boolean = False
        Dim CodPeriodo As String
        Dim TempSTR As String
        Dim CodCliente As String

        Dim strXpath As String = ""
        Dim strXMLfilePath As String = ""
        Dim DocXML As XPathDocument
        Dim XPathNavigatorObj As XPathNavigator
        Dim XPathExpressionObj As XPathExpression
        Dim XPathIterator As XPathNodeIterator
        Dim Cau As String
        Dim CSC As String
        Dim DataDal As String
        Dim Q1 As String
        Dim Q2 As String


        Dim ultimoLS As XPathNodeIterator
        Try
            ' When strCC holds a String, the cast raises InvalidCastException. That is caught,
            ' ultimoLS stays Nothing, and strCC is used as passed.
            ultimoLS = CType(strCC, XPathNodeIterator)
        Catch ex As Exception
            Dim Ignora As Integer = 0
        End Try

        If ultimoLS IsNot Nothing Then
            ' MoveNext advances the caller's iterator, so its first node is consumed by this call.
            If ultimoLS.MoveNext() Then
                strCC = ultimoLS.Current.Value
            Else
                strCC = ""
            End If
        End If

        strXMLfilePath = Me.ResolveFileUrl("TabCompTipoLav", "Controlli\XML\CompTipoLav.xml")
        Dim bDalOk As Boolean
        Dim bCscOk As Boolean
        Dim bCAOk As Boolean
        Dim bQual1Ok As Boolean
        Dim bQual2Ok As Boolean
        Dim bTCOk As Boolean
        '________________________________________________________________________________________

        CodCliente = Left(strCC, 5)
        ' strCC is converted to String through late binding. With fewer than five characters,
        ' Right raises and the error propagates.
        CodPeriodo = Right(strCC, Len(strCC) - 5)
        '________________________________________________________________________________________

        DocXML = New System.Xml.XPath.XPathDocument(strXMLfilePath & "")
        XPathNavigatorObj = DocXML.CreateNavigator()
        XPathExpressionObj = XPathNavigatorObj.Compile("/Import/Row[TipoLavoratore = '" & TipoLav & "']")
        XPathIterator = XPathNavigatorObj.Select(XPathExpressionObj)
        If XPathIterator.Count > 0 Then
            Dim XPNI As XPathNodeIterator

            XPNI = XPathIterator
            Do While XPNI.MoveNext()
                ' As in CompatibileTipoLav, the conditions are read from the second child element
                ' onward.
                XPNI.Current.MoveToFirstChild()

                bDalOk = True
                bCscOk = True
                bCAOk = True
                bQual1Ok = True
                bQual2Ok = True
                bTCOk = True

                Do While XPNI.Current.MoveToNext()
                    Select Case XPNI.Current.Name
                        Case "Dal"
                            DataDal = XPNI.Current.Value
                            If DataDal = "" Then
                            ElseIf DataDal > Dal Then
                                bDalOk = False
                            End If
                        Case "CSC"
                            CSC = XPNI.Current.Value
                            If CSC = "" Then
                            Else
                                If TipoLav = "M" Or TipoLav = "BR" Then
                                    CSC = Left(CSC, 3)
                                    CodCliente = Left(CodCliente, 3)
                                End If
                                If CSC <> CodCliente Then
                                    bCscOk = False
                                End If
                            End If

                        Case "CA"
                            Cau = XPNI.Current.Value
                            If Cau = "" Then
                            ElseIf InStr(CodPeriodo, Cau) = 0 Then
                                bCAOk = False
                            End If

                        Case "Qual1"
                            Q1 = XPNI.Current.Value
                            If Q1 = "" Then
                            ElseIf Q1 <> Qualif1 Then
                                bQual1Ok = False
                            End If
                        Case "Qual2"
                            Q2 = XPNI.Current.Value
                            If Q2 = "" Then
                            ElseIf Q2 <> Qualif2 Then
                                bQual2Ok = False
                            End If
                        Case "TC"
                            TempSTR = XPNI.Current.Value
                            If TempSTR = "" Then
                            ElseIf TempSTR <> TC Then
                                bTCOk = False
                            End If
                    End Select

                Loop
                If bDalOk And bCscOk And bCAOk And bQual1Ok And bQual2Ok And bTCOk Then
                    bCorrect = True
                    Exit Do
                End If
                ' Returns to the Row element before the outer iterator moves on.
                XPNI.Current.MoveToParent()
            Loop
        End If

        Return bCorrect

    End Function
    ''' <summary>
    ''' Looks up cod for periodo through the shared TabQB and wraps the result in a "NodoCodUffQB"
    ''' element with eight child elements. It returns Nothing when there is no match. The node
    ''' belongs to a local XmlDocument and is not attached to it, so a caller adding it to another
    ''' document must import it first. Only Descrizione is escaped; the other values are
    ''' concatenated as they are, so they must not contain markup characters or assigning InnerXml
    ''' raises.
    ''' </summary>
    Public Function NodoCodUffQB(ByVal cod As String, ByVal periodo As Date) As Xml.XmlNode
        Dim Risultato As CodUffQB
        Dim NodoRC As Xml.XmlNode
        Dim DocXMLRC As New Xml.XmlDocument
        Dim strInnerXML As String

        Try
            If m_TabQB Is Nothing Then
                m_TabQB = New TabQB
            End If

            ' The third argument is always the fixed upper bound #12/31/9999#.
            Risultato = m_TabQB.CodUffQB(cod, periodo, #12/31/9999#)
            If Not (Risultato Is Nothing) Then
                With Risultato
                    NodoRC = DocXMLRC.CreateNode(Xml.XmlNodeType.Element, "NodoCodUffQB", "")
                    strInnerXML = "<Codice>" & .Codice & "</Codice>"
                    strInnerXML = strInnerXML & "<Descrizione>" & System.Security.SecurityElement.Escape(.Descrizione) & "</Descrizione>"
                    strInnerXML = strInnerXML & "<NumDipendenti>" & .NumDipendenti & "</NumDipendenti>"
                    strInnerXML = strInnerXML & "<NumGiornate>" & .NumGiornate & "</NumGiornate>"
                    strInnerXML = strInnerXML & "<SommaADebito>" & .SommaADebito & "</SommaADebito>"
                    strInnerXML = strInnerXML & "<Retribuzioni>" & .Retribuzioni & "</Retribuzioni>"
                    strInnerXML = strInnerXML & "<Dal>" & .Dal & "</Dal>"
                    strInnerXML = strInnerXML & "<Al>" & .Al & "</Al>"
                    NodoRC.InnerXml = strInnerXML
                End With
                Return NodoRC
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' On any error the shared TabQB is disposed before the error is re-raised.
            If Not (m_TabQB Is Nothing) Then
                m_TabQB.Dispose()
            End If
            NodoCodUffQB = Nothing
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function
    ''' <summary>
    ''' Builds one string from the same lookup by appending the fields with no separators.
    ''' TempoUnitarioMax and TempoUnitarioMin are padded to three digits, so 7 becomes "007". A
    ''' final "S" or "N" reflects CodiceComposto. Only those two values have a fixed width; the
    ''' other fields are appended at whatever length they have. It returns "" when nothing is found.
    ''' </summary>
    Public Function StringaCodUffQB(ByVal cod As String, ByVal periodo As Date) As String
        Dim Risultato As CodUffQB
        Dim strInnerXML As String

        Try
            If m_TabQB Is Nothing Then
                m_TabQB = New TabQB
            End If

            Risultato = m_TabQB.CodUffQB(cod, periodo, #12/31/9999#)
            If Not (Risultato Is Nothing) Then
                With Risultato
                    strInnerXML = .Codice
                    strInnerXML = strInnerXML & .NumDipendenti
                    strInnerXML = strInnerXML & .NumGiornate
                    strInnerXML = strInnerXML & .SommaADebito
                    strInnerXML = strInnerXML & .Retribuzioni
                    strInnerXML = strInnerXML & Format(.TempoUnitarioMax, "000")
                    strInnerXML = strInnerXML & Format(.TempoUnitarioMin, "000")
                    strInnerXML = strInnerXML & .TipoTempo
                    If .CodiceComposto = True Then
                        strInnerXML = strInnerXML & "S"
                    Else
                        strInnerXML = strInnerXML & "N"
                    End If
                End With
                Return strInnerXML
            Else
                Return ""
            End If
        Catch ex As Exception
            If Not (m_TabQB Is Nothing) Then
                m_TabQB.Dispose()
            End If
            StringaCodUffQB = ""
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
    ''' <summary>
    ''' Delegates to the shared TabCACSC. On error it re-raises instead of returning False, and
    ''' unlike the QB and QD methods it does not dispose the table.
    ''' </summary>
    Public Function EsisteCA(ByVal ca As String, ByVal dal As Date, ByVal al As Date) As Boolean
        Dim bEsiste As Boolean
        Try
            If m_TabCACSC Is Nothing Then
                m_TabCACSC = New TabCACSC
            End If

            bEsiste = m_TabCACSC.EsisteCA(ca, dal, al)
        Catch ex As Exception
            bEsiste = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return bEsiste

    End Function
    ''' <summary>
    ''' Finds elements under TipoCodice whose Cod equals the trimmed codice and checks their Dal/Al
    ''' range against a reference date. It returns 9 when no element is found, 0 when the first
    ''' element whose range contains the date is reached, and 1 when elements exist but none contain
    ''' it.
    ''' </summary>
    Public Function ValiditaCodice(ByVal TipoCodice As String, ByVal codice As String, ByVal AnnoMese As String, Optional ByVal attributo As String = "") As Integer
        Dim xslDate As String
        Dim bValido As Boolean
        Dim strXQpathx As String = ""
        Dim strXQpathx1 As String
        Dim strXMLfilePathCod As String = ""
        Dim DocXMLCod As XPathDocument
        Dim XPathNavigatorCod As XPathNavigator
        Dim XPathExpressionCod As XPathExpression
        Dim XPathIteratorCod As XPathNodeIterator
        Dim ValidaCodice As Integer = 9
        Dim bFound As Boolean = False
        Dim NomeElemento As String
        Dim strdata_al As String = ""
        Dim dal As String = ""
        Dim al As String = ""

        Try
            strXMLfilePathCod = Me.ResolveFileUrl("ValoriCodificati", "Controlli\XML\Codici.xml")

            If AnnoMese <> "" Then
                Dim dataConvalidita As Date
                Dim ricostruisciData As String
                ' AnnoMese is expected as four year digits followed by two month digits. The first
                ' day of that month is built, moved forward one month and back one day, giving the
                ' month's last day. Example: month 04 yields a date ending in -04-30.
                ricostruisciData = Mid(AnnoMese, 1, 4) & "/" & Mid(AnnoMese, 5, 2) & "/ 01"
                dataConvalidita = CDate(ricostruisciData)
                dataConvalidita = dataConvalidita.AddMonths(1)
                dataConvalidita = dataConvalidita.AddDays(-1)
                Dim strAnno As String = Format(Year(dataConvalidita), "0000")
                Dim strMese As String = Format(Month(dataConvalidita), "00")
                Dim strGiorno As String = Format(dataConvalidita.Day, "00")
                strdata_al = strAnno & "-" & strMese & "-" & strGiorno
            End If
            If strdata_al.Trim = "" Then
                ' With no AnnoMese, the reference date falls back to January 31 of the current
                ' year, in the same year-month-day text layout.
                strdata_al = Year(Now) & "-01-31"
            End If

            '_________________________________________________________________________________________
            DocXMLCod = New System.Xml.XPath.XPathDocument(strXMLfilePathCod)
            XPathNavigatorCod = DocXMLCod.CreateNavigator()

            strXQpathx1 = ""
            If attributo <> "" Then
                strXQpathx1 = "*//" & TipoCodice & "[@ASCENDENTE = '" + attributo + "']/Elemento[Cod = '" + codice.Trim + "']"
            Else
                strXQpathx1 = "*//" & TipoCodice & "/Elemento[Cod = '" + codice.Trim + "']"
            End If
            XPathExpressionCod = XPathNavigatorCod.Compile(strXQpathx1)
            XPathIteratorCod = XPathNavigatorCod.Select(XPathExpressionCod)

            If Not XPathIteratorCod Is Nothing Then
                If XPathIteratorCod.Count > 0 Then
                    bFound = True
                    Do While XPathIteratorCod.MoveNext()
                        NomeElemento = XPathIteratorCod.Current.Name
                        dal = ""
                        al = ""
                        ' Reads Dal and Al from the element's first child and then its siblings.
                        ' An element with no Dal keeps "", which never sorts after the reference,
                        ' so there is no lower limit. An element with no Al keeps "", which always
                        ' sorts before the reference, so that element is never valid.
                        XPathIteratorCod.Current.MoveToFirstChild()
                        NomeElemento = XPathIteratorCod.Current.Name
                        Select Case XPathIteratorCod.Current.Name
                            Case "Dal"
                                dal = XPathIteratorCod.Current.Value
                            Case "Al"
                                al = XPathIteratorCod.Current.Value
                        End Select
                        Do While XPathIteratorCod.Current.MoveToNext()
                            NomeElemento = XPathIteratorCod.Current.Name
                            Select Case XPathIteratorCod.Current.Name
                                Case "Dal"
                                    dal = XPathIteratorCod.Current.Value
                                Case "Al"
                                    al = XPathIteratorCod.Current.Value
                            End Select

                        Loop
                        ' String comparison, so the dates in the table must use the same
                        ' zero-padded year-month-day layout as strdata_al. Example: Dal ending
                        ' -01-01 and Al ending -12-31 around a reference ending -04-30 in the same
                        ' year is valid, and the loop stops there.
                        If dal > strdata_al Or al < strdata_al Then
                            bValido = False
                        Else
                            bValido = True
                            Exit Do
                        End If
                    Loop

                End If
            End If

            If bFound = True Then
                If bValido Then
                    ValidaCodice = 0
                Else
                    ValidaCodice = 1
                End If
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return ValidaCodice
    End Function
    ''' <summary>
    ''' Checks only whether the code exists; dates are not considered. Its codes run the other way
    ''' from ValiditaCodice: 1 means found and 0 means not found.
    ''' </summary>
    Public Function ValiditaCodice2(ByVal TipoCodice As String, ByVal codice As String, Optional ByVal attributo As String = "") As Integer
        Dim bValido As Boolean = False
        Dim strXQpathx As String = ""
        Dim dal As String = ""
        Dim al As String = ""
        Dim strXMLfilePathCod As String = ""
        Dim strXQpathx1 As String
        Dim DocXMLCod As XPathDocument
        Dim XPathNavigatorCod As XPathNavigator
        Dim XPathExpressionCod As XPathExpression
        Dim XPathIteratorCod As XPathNodeIterator
        Dim ValidaCodice As Integer = 9
        Dim bFound As Boolean = False
        Dim NomeElemento As String

        Try
            strXMLfilePathCod = Me.ResolveFileUrl("ValoriCodificati", "Controlli\XML\Codici.xml")
            '_________________________________________________________________________________________
            DocXMLCod = New System.Xml.XPath.XPathDocument(strXMLfilePathCod)
            XPathNavigatorCod = DocXMLCod.CreateNavigator()


            strXQpathx1 = ""
            If attributo <> "" Then
                strXQpathx1 = "*//" & TipoCodice & "[@ASCENDENTE = '" + attributo + "']/Elemento[Cod = '" + codice.Trim + "']"
            Else
                strXQpathx1 = "*//" & TipoCodice & "/Elemento[Cod = '" + codice.Trim + "']"
            End If


            XPathExpressionCod = XPathNavigatorCod.Compile(strXQpathx1)
            XPathIteratorCod = XPathNavigatorCod.Select(XPathExpressionCod)

            If Not XPathIteratorCod Is Nothing Then
                If XPathIteratorCod.Count > 0 Then
                    bFound = True
                End If
            End If

            If bFound = True Then
                'sto utilizzando gli attributi Dal costante e AL come costante pertanto se è presente il codice 
                ValidaCodice = 1
            Else
                ValidaCodice = 0
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return ValidaCodice
    End Function

    ''' <summary>
    ''' Delegates to the shared TabCACSC, creating it on first use. Errors are re-raised, so False
    ''' is not returned on failure.
    ''' </summary>
    Public Function EsisteCSC(ByVal csc As String) As Boolean
        Dim bEsiste As Boolean
        Try
            If m_TabCACSC Is Nothing Then
                m_TabCACSC = New TabCACSC
            End If

            bEsiste = m_TabCACSC.EsisteCSC(csc)
        Catch ex As Exception
            bEsiste = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return bEsiste

    End Function
    ''' <summary>
    ''' Delegates the check on the two codes over the dal–al range to the shared TabCACSC. Errors
    ''' are re-raised.
    ''' </summary>
    Public Function CompatibilitaCACA(ByVal ca As String, ByVal ca1 As String, ByVal dal As Date, ByVal al As Date) As Boolean
        Dim bCompatibile As Boolean
        Try
            If m_TabCACSC Is Nothing Then
                m_TabCACSC = New TabCACSC
            End If

            bCompatibile = m_TabCACSC.CompatibilitaCACA(ca, ca1, dal, al)
        Catch ex As Exception
            bCompatibile = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return bCompatibile

    End Function
    ''' <summary>
    ''' Delegates the check of ca against csc over the dal–al range to the shared TabCACSC. Errors
    ''' are re-raised.
    ''' </summary>
    Public Function CompatibilitaCACSC(ByVal ca As String, ByVal csc As String, ByVal dal As Date, ByVal al As Date) As Boolean
        Dim bCompatibile As Boolean

        Try
            If m_TabCACSC Is Nothing Then
                m_TabCACSC = New TabCACSC
            End If

            bCompatibile = m_TabCACSC.CompatibilitaCACSC(ca, csc, dal, al)
        Catch ex As Exception
            bCompatibile = False
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
        Return bCompatibile

    End Function
    ''' <summary>
    ''' Same shape as NodoCodUffQB but built from TabQD and carrying only Codice, Descrizione, Dal
    ''' and Al. The element is also named "NodoCodUffQB", so callers see the same element name from
    ''' both methods. Descrizione is not escaped here, so text containing markup characters makes
    ''' InnerXml raise. In that case TabQD is disposed and the error is re-raised.
    ''' </summary>
    Public Function NodoCodUffQD(ByVal cod As String, ByVal periodo As Date) As Xml.XmlNode
        Dim Risultato As CodUffQD
        Dim NodoRC As Xml.XmlNode
        Dim DocXMLRC As New Xml.XmlDocument
        Dim strInnerXML As String

        Try
            If m_TabQD Is Nothing Then
                m_TabQD = New TabQD
            End If

            Risultato = m_TabQD.CodUffQD(cod, periodo, #12/31/9999#)
            If Not (Risultato Is Nothing) Then
                With Risultato
                    NodoRC = DocXMLRC.CreateNode(Xml.XmlNodeType.Element, "NodoCodUffQB", "")
                    strInnerXML = "<Codice>" & .Codice & "</Codice>"
                    strInnerXML = strInnerXML & "<Descrizione>" & .Descrizione & "</Descrizione>"
                    strInnerXML = strInnerXML & "<Dal>" & .Dal & "</Dal>"
                    strInnerXML = strInnerXML & "<Al>" & .Al & "</Al>"
                    NodoRC.InnerXml = strInnerXML
                End With
                Return NodoRC
            Else
                Return Nothing
            End If
        Catch ex As Exception
            NodoCodUffQD = Nothing
            If Not (m_TabQD Is Nothing) Then
                m_TabQD.Dispose()
            End If
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function
    ''' <summary>
    ''' Returns only the Codice of the TabQD match, assigned through the function name, or "" when
    ''' nothing matches. Errors dispose TabQD and are re-raised.
    ''' </summary>
    Public Function StringaCodUffQD(ByVal cod As String, ByVal periodo As Date) As String
        Dim Risultato As CodUffQD

        Try
            If m_TabQD Is Nothing Then
                m_TabQD = New TabQD
            End If

            Risultato = m_TabQD.CodUffQD(cod, periodo, #12/31/9999#)
            If Not (Risultato Is Nothing) Then
                With Risultato
                    StringaCodUffQD = .Codice
                End With
            Else
                Return ""
            End If
        Catch ex As Exception
            If Not (m_TabQD Is Nothing) Then
                m_TabQD.Dispose()
            End If
            StringaCodUffQD = ""
            Err.Raise(Err.Number, Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
        End Try

    End Function


    ''' <summary>
    ''' Set by the protected Dispose. Nothing in the shown code reads it except that method's own
    ''' test.
    ''' </summary>
    Private disposedValue As Boolean = False        ' Per rilevare chiamate ridondanti

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only records the disposed state. The table objects are released by the public Dispose
        ' before it calls this.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Decides where a table file lives. When running under ASP.NET (AppDomainAppId is set) or
    ''' inside a WCF operation (OperationContext.Current is set), the path is read from appSettings
    ''' under the given key, and a missing key gives Nothing. Otherwise the relative path is joined
    ''' to the private probing path if there is one, or else to the application base directory.
    ''' </summary>
    Public Function ResolveFileUrl(ByVal ChiaveFileConfigurazione As String, ByVal PathRelativo As String) As String
        Dim PathFile As String = String.Empty

        If System.Web.HttpRuntime.AppDomainAppId IsNot Nothing Then
            PathFile = ConfigurationManager.AppSettings.Get(ChiaveFileConfigurazione)
        Else
            If System.ServiceModel.OperationContext.Current IsNot Nothing Then
                PathFile = ConfigurationManager.AppSettings.Get(ChiaveFileConfigurazione)
            Else
                ' IIf evaluates both arguments and returns an Object, which is converted to String
                ' on assignment.
                PathFile = IIf(AppDomain.CurrentDomain.RelativeSearchPath Is Nothing, AppDomain.CurrentDomain.BaseDirectory, AppDomain.CurrentDomain.RelativeSearchPath)
                PathFile = System.IO.Path.Combine(PathFile, PathRelativo)
            End If
        End If

        Return PathFile
    End Function

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Releases each table object that was created, then marks this instance as disposed and
        ' suppresses finalization.
        If Not m_TabQB Is Nothing Then
            m_TabQB.Dispose()
        End If
        If Not m_TabQD Is Nothing Then
            m_TabQD.Dispose()
        End If
        If Not m_TabCACSC Is Nothing Then
            m_TabCACSC.Dispose()
        End If

        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
