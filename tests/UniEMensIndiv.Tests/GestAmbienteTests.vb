Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml.Linq
Imports Xunit
Imports UniEMensIndiv

' GestAmbiente fetches the control-file collections from the service stand-in (in this process, on a free
' port); with the service unreachable GestConn is shown and the environment stays uninitialised.
<Collection("Programma")>
Public Class GestAmbienteTests

    Friend Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' A fresh AppDomain (the program's FilesManager and settings start anew) whose configuration is the test's own with
    ''' the client endpoint at the given address and a log of its own.
    ''' </summary>
    Friend Shared Function ProgramDomain(ByVal address As String) As AppDomain
        Dim config As XElement = XElement.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        config.Element("system.serviceModel").Element("client").Element("endpoint").SetAttributeValue("address", address)
        Dim configPath As String = Path.Combine(Path.GetTempPath(), "uei_" & Guid.NewGuid().ToString("N") & ".config")
        config.Element("appSettings").Elements("add").Single(Function(a) CStr(a.Attribute("key")) = "LogFileName").SetAttributeValue("value", Path.ChangeExtension(configPath, ".log"))
        config.Save(configPath)
        Return AppDomain.CreateDomain("prog_" & Guid.NewGuid().ToString("N"), Nothing,
            New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = configPath})
    End Function

    Friend Shared Function Runner(Of T)(ByVal domain As AppDomain) As T
        Return CType(domain.CreateInstanceAndUnwrap(GetType(T).Assembly.FullName, GetType(T).FullName), T)
    End Function

    ''' <summary>
    ''' Runs body on a runner in a program domain whose client reaches the service stand-in, started here on a free
    ''' port; the domain and the stand-in are ended afterwards.
    ''' </summary>
    Friend Shared Function WithProgram(Of TRunner, TResult)(ByVal body As Func(Of TRunner, TResult)) As TResult
        Dim address As String = "http://127.0.0.1:" & FreePort() & "/CaratteristicheContributive"
        Dim host = ServiceStandIn.Program.Avvia(address)
        Dim domain = ProgramDomain(address)
        Try
            Return body(Runner(Of TRunner)(domain))
        Finally
            AppDomain.Unload(domain)
            host.Close()
        End Try
    End Function

    ''' <summary>A sample declaration of the service stand-in (stubs/ServiceStandIn/Esempi).</summary>
    Friend Shared Function Esempio(ByVal name As String, <Runtime.CompilerServices.CallerFilePath> Optional src As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(src), "..", "..", "stubs", "ServiceStandIn", "Esempi", name))
    End Function

    ''' <summary>
    ''' Code run in the program's domain. Under Mono, System.Web's HttpRuntime (touched by FENVIRIO's ResolveFileUrl in
    ''' phase 3) puts its own configuration system in place, which in a non-default AppDomain no longer reads the
    ''' domain's configuration file: it is started here and the domain's own system put back. As the program's
    ''' Startup does, the windows get no WinForms synchronization context.
    ''' </summary>
    Public MustInherit Class ProgramRunner
        Inherits MarshalByRefObject
        Protected Sub New()
            Dim field = GetType(System.Configuration.ConfigurationManager).GetField("configSystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Dim own = If(field Is Nothing, Nothing, field.GetValue(Nothing))
            Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(Type.GetType("System.Web.HttpRuntime, System.Web, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a").TypeHandle)
            If own IsNot Nothing Then field.SetValue(Nothing, own)
            PlainLogger.PlainLogger.Enabled = True
            System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = False
        End Sub

        Protected Shared Function Find(ByVal f As System.Windows.Forms.Control, ByVal name As String) As System.Windows.Forms.Control
            Return f.Controls.Find(name, True)(0)
        End Function
    End Class

    Public Class AmbienteRunner
        Inherits ProgramRunner
        Public GestConnShown As Boolean

        ''' <summary>Runs GestAmbiente.Init as Elaborazione does; a GestConn window that opens is left with Ritorno.</summary>
        Public Function Init() As String()
            Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f In System.Windows.Forms.Application.OpenForms.OfType(Of GestConn)().ToList()
                                           GestConnShown = True
                                           f.Dispose()
                                       Next
                                   End Sub
            timer.Start()
            Dim ga As New GestAmbiente()
            ga.Init(Nothing)
            timer.Stop()
            Dim xsltCount As Integer = If(Directory.Exists(FilesManager.Folder_XSLTLocalPath), Directory.GetFiles(FilesManager.Folder_XSLTLocalPath).Length, 0)
            Dim r As String() = {ga.ComponentiInizializzati.ToString(), ga.VersSFTW, File.Exists(FilesManager.File_IndexPath).ToString(),
                                 File.Exists(FilesManager.File_IndexEMensPath).ToString(), xsltCount.ToString(), GestConnShown.ToString()}
            ga.Dispose()
            Return r
        End Function
    End Class

    <Fact>
    Public Sub InitFetchesTheCollectionsAndGivesTheReleasedVersion()
        Dim r = WithProgram(Function(runner As AmbienteRunner) runner.Init())
        Dim index = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Collezioni", "Controlli", "Index.xml"))
        Assert.Equal("True", r(0))
        Assert.Equal(index.Element("Versione").Element("VersSFTW").Value, r(1))
        Assert.Equal({"True", "True"}, {r(2), r(3)})
        Assert.Equal(Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Collezioni", "Controlli", "XSLT")).Length.ToString(), r(4))
        Assert.Equal("False", r(5))
    End Sub

    <Fact>
    Public Sub ServiceUnreachableShowsGestConnAndLeavesItUninitialised()
        Dim domain = ProgramDomain("http://127.0.0.1:" & FreePort() & "/CaratteristicheContributive")
        Try
            Dim r = Runner(Of AmbienteRunner)(domain).Init()
            Assert.Equal("False", r(0))
            Assert.Equal("", r(1))
            Assert.Equal("True", r(5))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

End Class
