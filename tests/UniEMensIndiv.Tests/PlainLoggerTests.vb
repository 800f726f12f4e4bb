Imports Xunit

Public Class PlainLoggerTests
    Public Class Probe
        Inherits MarshalByRefObject
        Public Function Info() As String
            Return System.Windows.Forms.Application.StartupPath & " | " & AppDomain.CurrentDomain.SetupInformation.ConfigurationFile & " | " & If(Reflection.Assembly.GetEntryAssembly() Is Nothing, "noentry", Reflection.Assembly.GetEntryAssembly().Location) & " | " & Environment.GetCommandLineArgs()(0)
        End Function
    End Class
    <Fact>
    Public Sub Smoke()
        Dim s = New Probe().Info()
        Dim d = AppDomain.CreateDomain("x", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = "/tmp/x.config"})
        Dim p = CType(d.CreateInstanceAndUnwrap(GetType(Probe).Assembly.FullName, GetType(Probe).FullName), Probe)
        IO.File.WriteAllText("/tmp/probeA.txt", s & vbLf & p.Info() & vbLf & AppDomain.CurrentDomain.BaseDirectory & vbLf & Type.GetType("Mono.Runtime").ToString())
    End Sub
End Class
