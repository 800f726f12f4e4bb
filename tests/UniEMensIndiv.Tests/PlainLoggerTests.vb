Imports System.IO
Imports Xunit
Imports PlainLogger
Imports LOG_LEVEL = PlainLogger.PlainLogger.LOG_LEVEL

' PlainLogger, ZipHelper and StreamFile. In the program's collection, as Mono's AppDomain.CreateDomain fails at
' times when another domain is created beside it.
<Collection("Programma")>
Public Class PlainLoggerTests

    ''' <summary>
    ''' The Guid makes the text unique, so lines left in the shared log by earlier runs cannot
    ''' satisfy the Contains checks. Log returns True even for the warning, which the mask keeps out
    ''' of the file. The info line is formatted with its arguments as info &lt;id&gt; 7 and marked
    ''' [I].
    ''' </summary>
    <Fact>
    Public Sub LogMaskWritesErrorsAndInfoAndFiltersWarnings()
        Dim id = Guid.NewGuid().ToString("N")
        PlainLogger.PlainLogger.Enabled = True
        Assert.True(PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, "info {0} {1}", id, 7))
        Assert.True(PlainLogger.PlainLogger.Log(LOG_LEVEL.WARN, "warn " & id))
        Assert.True(PlainLogger.PlainLogger.Log(LOG_LEVEL.ERR, New InvalidOperationException("err " & id)))
        Dim text = File.ReadAllText(PlainLogger.PlainLogger.FileName)
        Assert.Contains("[I]", text)
        Assert.Contains("info " & id & " 7", text)
        Assert.Contains("err " & id, text)
        Assert.DoesNotContain("warn " & id, text)
    End Sub

    ''' <summary>Runs PlainLogger's start-up in a fresh AppDomain with its own configuration.</summary>
    Public Class LoggerRunner
        Inherits MarshalByRefObject
        ''' <summary>
        ''' Runs in the domain that created the object, because a MarshalByRefObject is called
        ''' through a proxy. The logger there reads its settings from that domain's configuration
        ''' file, and only the file name string crosses back.
        ''' </summary>
        Public Function StartAndLog(msg As String) As String
            PlainLogger.PlainLogger.Enabled = True
            PlainLogger.PlainLogger.Log(LOG_LEVEL.INFO, msg)
            Return PlainLogger.PlainLogger.FileName
        End Function
    End Class

    <Fact>
    Public Sub StartRotatesCurrentLogAndZipsPreviousOnes()
        ' A folder of its own holds the log, the configuration and the archive, and is removed in
        ' Finally.
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "pl_" & Guid.NewGuid().ToString("N"))).FullName
        ' The previous logs are written to, and looked for in, the shared startup folder. They
        ' therefore carry a prefix unique to this run and are deleted in Finally.
        Dim startup = System.Windows.Forms.Application.StartupPath
        Dim prefix = "UEIT_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' These become the appSettings of the new domain: the current log in tmp, previous logs
        ' named prefix_<suffix>.log, archives named Logs_<suffix>.zip under tmp\arch, and small
        ' retry and wait values.
        Dim settings = New Dictionary(Of String, String) From {
            {"LogFileName", Path.Combine(tmp, "app.log")}, {"PreviousLogFileName", prefix & "_{0}.log"},
            {"PreviousLogFileNameSuffixFormat", "yyyyMMddHHmmssfff"}, {"PreviousLogCountLimit", "2"},
            {"PreviousLogStorePath", Path.Combine(tmp, "arch")}, {"PreviousLogStoreFileMask", "Logs_{0}.zip"},
            {"PreviousLogStoreMaxAge", "30"}, {"EventLogSourceName", "UniEMensIndiv.Tests"}, {"EventLogLogName", "Application"},
            {"LogPrevFileRenameTryLimit", "10"}, {"EventLogCreationWaitingTime", "0"}, {"LogPrefixFormat", "HH:mm:ss"},
            {"LogWriteRetryCountLimit", "2"}, {"LogWriteRetryDelay", "10"}, {"LogMask_IWEX", "1111"}}
        ' Builds configuration/appSettings/add elements with key and value attributes, the shape
        ' ConfigurationManager reads for appSettings.
        Dim config = New XElement("configuration", New XElement("appSettings",
            settings.Select(Function(kv) New XElement("add", New XAttribute("key", kv.Key), New XAttribute("value", kv.Value)))))
        config.Save(Path.Combine(tmp, "test.config"))
        ' Seeded with known text so that its move into a previous log can be traced.
        File.WriteAllText(Path.Combine(tmp, "app.log"), "current run")
        ' Two older previous logs, which the start-up is expected to put into the archive.
        File.WriteAllText(Path.Combine(startup, prefix & "_a.log"), "old a")
        File.WriteAllText(Path.Combine(startup, prefix & "_b.log"), "old b")
        ' Uses the same ApplicationBase so that both this assembly and the logger load in the new
        ' domain; only the configuration file differs.
        Dim domain = AppDomain.CreateDomain(prefix, Nothing, New AppDomainSetup With {
            .ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = Path.Combine(tmp, "test.config")})
        Try
            Dim runner = CType(domain.CreateInstanceAndUnwrap(GetType(LoggerRunner).Assembly.FullName, GetType(LoggerRunner).FullName), LoggerRunner)
            ' The logger's start-up runs in the new domain during this call, so the rotation is
            ' done before the checks below.
            Dim logFile = runner.StartAndLog("new run")
            ' the two previous logs went into one archive and left the startup folder
            Dim zips = Directory.GetFiles(Path.Combine(tmp, "arch"), "Logs_*.zip")
            Assert.Single(zips)
            Dim entries = ZipHelper.Unzip(zips(0))
            ' The entries are sorted before comparing, so their order inside the archive does not
            ' matter.
            Assert.Equal({"old a", "old b"}, entries.Select(Function(e) New StreamReader(e.Stream).ReadToEnd()).OrderBy(Function(s) s).ToArray())
            ' the current log was renamed as a previous one, and the new run writes a fresh file
            Dim rotated = Directory.GetFiles(startup, prefix & "_*.log")
            Assert.Single(rotated)
            Assert.Equal("current run", File.ReadAllText(rotated(0)))
            Assert.Contains("new run", File.ReadAllText(logFile))
            ' Not finding the seeded text shows that the new run began a fresh file rather than
            ' appending to the rotated one.
            Assert.DoesNotContain("current run", File.ReadAllText(logFile))
        Finally
            ' The domain is unloaded first. Then this run's previous logs are removed from the
            ' startup folder, which lies outside tmp.
            AppDomain.Unload(domain)
            For Each f In Directory.GetFiles(startup, prefix & "_*.log") : File.Delete(f) : Next
            Directory.Delete(tmp, True)
        End Try
    End Sub

    <Fact>
    Public Sub ZipHelperZipsStreamsAndFilesAndUnzipsThem()
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "zh_" & Guid.NewGuid().ToString("N"))).FullName
        Try
            ' Two entries, one text and one binary, check that names, order and bytes survive the
            ' round trip in memory.
            Dim a As New StreamFile With {.FileName = "a.cry", .Stream = New MemoryStream(Text.Encoding.UTF8.GetBytes("primo"))}
            Dim b As New StreamFile With {.FileName = "a.sgn", .Stream = New MemoryStream(New Byte() {1, 2, 3})}
            Dim zipped = ZipHelper.Zip(New List(Of StreamFile) From {a, b})
            ' Unzipped from a copy of the bytes rather than from the stream that Zip returned.
            Dim back = ZipHelper.Unzip(New MemoryStream(zipped.ToArray()))
            Assert.Equal({"a.cry", "a.sgn"}, back.Select(Function(f) f.FileName).ToArray())
            Assert.Equal("primo", New StreamReader(back(0).Stream).ReadToEnd())
            Assert.Equal(New Byte() {1, 2, 3}, CType(back(1).Stream, MemoryStream).ToArray())

            Dim src = Path.Combine(tmp, "body.xml")
            File.WriteAllText(src, "<a>uno</a>")
            ' Next come the file variants: ZipFile writes body.zip and Unzip extracts it into out.
            ' The file is searched for in subfolders too, so the check does not depend on any
            ' folder path stored in the entry.
            ZipHelper.ZipFile(src, Path.Combine(tmp, "body.zip"), "")
            Directory.CreateDirectory(Path.Combine(tmp, "out"))
            ZipHelper.Unzip(Path.Combine(tmp, "body.zip"), Path.Combine(tmp, "out"))
            Assert.Equal("<a>uno</a>", File.ReadAllText(Directory.GetFiles(Path.Combine(tmp, "out"), "body.xml", SearchOption.AllDirectories).Single()))
        Finally
            Directory.Delete(tmp, True)
        End Try
    End Sub

    <Fact>
    Public Sub UnzipToFolderWritesStreamedEntriesIntoSubfolders()
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "zu_" & Guid.NewGuid().ToString("N"))).FullName
        Try
            ' written through a stream that cannot seek, the entry is read back with an unknown size (-1)
            Dim b64 As New MemoryStream
            ' The zip goes through a Base64 CryptoStream, which cannot seek. End Using finishes
            ' the archive and flushes the transform's last block, so b64 then holds the complete
            ' encoded zip.
            Using zipOut As New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(New System.Security.Cryptography.CryptoStream(b64,
                    New System.Security.Cryptography.ToBase64Transform(), System.Security.Cryptography.CryptoStreamMode.Write))
                zipOut.PutNextEntry(New ICSharpCode.SharpZipLib.Zip.ZipEntry("sub/a.txt"))
                Dim data = Text.Encoding.UTF8.GetBytes("streamed")
                zipOut.Write(data, 0, data.Length)
            End Using
            ' Decoded back to the raw zip bytes. The out folder is not created beforehand, so
            ' Unzip must create it and the entry's sub folder.
            File.WriteAllBytes(Path.Combine(tmp, "s.zip"), Convert.FromBase64String(Text.Encoding.ASCII.GetString(b64.ToArray())))
            ZipHelper.Unzip(Path.Combine(tmp, "s.zip"), Path.Combine(tmp, "out"))
            Assert.Equal("streamed", File.ReadAllText(Path.Combine(tmp, "out", "sub", "a.txt")))
        Finally
            Directory.Delete(tmp, True)
        End Try
    End Sub

    <Fact>
    Public Sub UnzipRefusesEntryOutsideTheTargetFolder()
        Dim tmp = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "zs_" & Guid.NewGuid().ToString("N"))).FullName
        Try
            ' An entry named ../evil.txt would resolve to tmp\evil.txt, one level above out. Unzip
            ' must throw IOException and leave no such file.
            Dim evil As New StreamFile With {.FileName = "../evil.txt", .Stream = New MemoryStream(New Byte() {65})}
            File.WriteAllBytes(Path.Combine(tmp, "evil.zip"), ZipHelper.Zip(New List(Of StreamFile) From {evil}).ToArray())
            Assert.Throws(Of IOException)(Sub() ZipHelper.Unzip(Path.Combine(tmp, "evil.zip"), Path.Combine(tmp, "out")))
            Assert.False(File.Exists(Path.Combine(tmp, "evil.txt")))
        Finally
            Directory.Delete(tmp, True)
        End Try
    End Sub
End Class
