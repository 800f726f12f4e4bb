Imports System.Xml
Imports System.Xml.Xsl
Imports System.IO

Namespace New2005
Public Class Transform
	Implements IDisposable
	Private myRes As XmlResolver
	Private xslFileName As String
	Private m_vers As String = System.Configuration.ConfigurationManager.AppSettings.Get("versione")
	''' <summary>
	''' XSLName is stored as given and the stylesheet is loaded from it on every call, so edits to
	''' the file take effect on the next transformation.
	''' </summary>
	Public Sub New(ByVal XSLName As String)

		Me.xslFileName = XSLName
    End Sub
	''' <summary>
	''' A new compiled transform is built on each call. The function either returns True or raises
	''' an error, so False never reaches the caller. A caller-supplied argument list receives the
	''' extension object, so passing a list that already holds an object for this namespace makes
	''' the call fail.
	''' </summary>
	Public Function TransformXML(ByVal xmlFileName As String, ByRef writer As XmlWriter, Optional ByVal xslArgs As XsltArgumentList = Nothing) As Boolean
		' Create the XslCompiledTransform and load the style sheet.
		Dim xslt As New XslCompiledTransform(False)
		Dim m_success As Boolean = False
		Dim oExtensionObject As New FENVIRIO.FenviRio

		' Create a XsltSettings object with script execution set to true.
		Dim settings As XsltSettings = New XsltSettings(False, True)
		Dim myRead As XmlReaderSettings = New XmlReaderSettings
		Dim myRes As New System.Xml.XmlUrlResolver()

		settings.EnableScript = True
		' This overrides the constructor's False, so scripts and document() calls are both
		' enabled.
		settings.EnableDocumentFunction = True

		If xslArgs Is Nothing Then
			xslArgs = New XsltArgumentList
		End If

		' The stylesheet must declare exactly this URI to call the extension object.
		xslArgs.AddExtensionObject("urn:INPSExtObjects", oExtensionObject)
		Try
			xslt.Load(xslFileName, settings, myRes)

			' The Using block closes the input file when the transformation ends, even on failure.
			Using xmlReader As XmlReader = System.Xml.XmlReader.Create(xmlFileName)
				xslt.Transform(xmlReader, xslArgs, writer, myRes)
			End Using
			' The writer belongs to the caller, so it is flushed but left open.
			writer.Flush()
			m_success = True

			Dim BuildDate As Date = DateTime.Now
		Catch ex As Exception
			' The error is raised again with its original number and description, so callers see
			' an exception.
			With Err()
				.Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
			End With
		End Try
		Return m_success
	End Function
	''' <summary>
	''' The "oggi" parameter is always passed. "matr" and "periodo" are passed only when they are
	''' non-empty, and Nothing compares equal to "" here, so it is skipped too.
	''' </summary>
	Public Function TransformXMLDM10(ByVal xmlFileName As String, ByRef writer As XmlWriter, _
	Optional ByVal Matr As String = "", Optional ByVal periodo As String = "", Optional ByVal classeUt As Short = -1) As Boolean

		' Create the XslCompiledTransform and load the style sheet.
		Dim xslt As New XslCompiledTransform()
		Dim xslArgs As New XsltArgumentList()
		Dim argOgg As XSLTArgument
		Dim m_success As Boolean = False
		Dim oExtensionObject As New FENVIRIO.FenviRio

		' Create a XsltSettings object with script execution set to true.
		Dim settings As XsltSettings = New XsltSettings(False, True)
		Dim myRead As XmlReaderSettings = New XmlReaderSettings

		settings.EnableScript = True
		settings.EnableDocumentFunction = True

		xslArgs.AddExtensionObject("urn:INPSExtObjects", oExtensionObject)
		Dim BuildDate As DateTime = DateTime.Now
		Try
			argOgg.Name = "oggi"
			argOgg.Value = Format(DateTime.Now, "yyyy-MM-ddTHH:mm:ss")
			xslArgs.AddParam(argOgg.Name, "", argOgg.Value.ToString)

			If Matr <> "" Then
				argOgg.Name = "matr"
				argOgg.Value = Matr
				xslArgs.AddParam(argOgg.Name, "", argOgg.Value)
			End If
			If periodo <> "" Then
				argOgg.Name = "periodo"
				argOgg.Value = periodo
				xslArgs.AddParam(argOgg.Name, "", argOgg.Value)
			End If

			Dim myRes As New System.Xml.XmlUrlResolver()
			xslt.Load(xslFileName, settings, myRes)

			Dim xmlReader As XmlReader = System.Xml.XmlReader.Create(xmlFileName)
			xslt.Transform(xmlReader, xslArgs, writer, myRes)

			writer.Flush()
			m_success = True

			BuildDate = DateTime.Now
		Catch
			With Err()
				.Raise(.Number, .Source, .Description, .HelpFile, .HelpContext)
			End With
		End Try

		Return m_success
	End Function

	''' <summary>
	''' Only finalization is suppressed, because the class releases nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		GC.SuppressFinalize(Me)
	End Sub
End Class
End Namespace
