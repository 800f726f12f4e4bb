' Provides helpers shared by external-service classes: converting between streams and strings,
' testing whether an XPath expression selects a node in an XML file, and saving or loading an
' object as XML through XmlSerialize and XmlDeserialize. GetContent reads the file with
' StreamToString before deserializing.
Imports System.IO
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel.Security
Imports System.Xml
Imports System.Xml.XPath

Imports PlainLogger
Imports UniEMensIndiv.Utilities
Imports Utilities
Imports Utilities.SerializationHelper

Namespace ExtServices


    Public MustInherit Class ExtServiceBase


        Protected Function StreamToString(ByVal s As Stream) As String
            If s Is Nothing Then
                Return ""
            End If

            If Not s.CanRead Then
                Return ""
            End If

            ' The reader is not disposed, so the caller's stream stays open; reading starts at the
            ' stream's current position.
            Dim sr As New StreamReader(s)
            Return sr.ReadToEnd()
        End Function

        Protected Function StringToStream(ByVal layoutString As String) As Stream
            If String.IsNullOrEmpty(layoutString) Then
                Return Nothing
            End If

            ' After Flush the MemoryStream's position is at its end, so a caller must reset
            ' Position to 0 before reading.
            Dim sw As New StreamWriter(New MemoryStream)
            sw.Write(layoutString)
            sw.Flush()

            Return sw.BaseStream
        End Function

        ''' <summary>
        ''' The path is evaluated from the document root, so a relative path such as
        ''' RootCall/WS_PosSportSpet behaves like an absolute one.
        ''' </summary>
        Protected Function HasNode(inputFilePath As String, nodePath As String) As Boolean

            Try

                Dim xp As XPathDocument = New XPathDocument(inputFilePath)

                Dim nav As XPathNavigator = xp.CreateNavigator
                Dim node As XPathNavigator = nav.SelectSingleNode(nodePath)

                Return node IsNot Nothing

            Catch
                ErrorHandler.Handler.Raise(True, Err.Number, "SchemaOK-->" & Err.Source, Err.Description, Err.HelpFile, Err.HelpContext)
            End Try
        End Function

        Public Sub SaveContent(Of T)(response As T, responsePath As String)
            If File.Exists(responsePath) Then File.Delete(responsePath)

            Dim xml = XmlSerialize(response)
            Using responseWriter As New StreamWriter(responsePath)
                responseWriter.Write(xml)
            End Using
        End Sub


        Public Function GetContent(Of T)(responsePath As String) As T
            Dim response As T = Nothing
            Using fs As New FileStream(responsePath, FileMode.Open)
                Dim s = StreamToString(fs)
                response = XmlDeserialize(Of T)(s)
            End Using

            Return response
        End Function

    End Class
End Namespace
