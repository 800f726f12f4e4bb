''' <summary>
''' Profilazione dei Controlli Estesi (chiave ProfilazioneControlliEstesi): misura tempo, tempo di
''' CPU e memoria tra Prof_Start e Prof_End e li scrive in un file di testo in Temp.
''' </summary>
Public Class CodeProfiler

    Private Shared m_Watch As Stopwatch
    Private Shared m_CpuStart As TimeSpan

    Private Sub New()
    End Sub

    Public Shared Sub Prof_Start()
        Dim proc As Process = Process.GetCurrentProcess()
        m_CpuStart = proc.TotalProcessorTime
        m_Watch = Stopwatch.StartNew()
    End Sub

    ''' <returns>Percorso del file con i dati della profilazione</returns>
    Public Shared Function Prof_End() As String
        m_Watch.Stop()
        Dim proc As Process = Process.GetCurrentProcess()
        Dim pathOut As String = IO.Path.Combine(FilesManager.Folder_TempPath, "Profilazione.txt")
        IO.File.WriteAllText(pathOut, String.Format("Tempo trascorso (ms): {1}{0}Tempo di CPU (ms): {2}{0}Memoria massima (byte): {3}{0}",
                                                    vbCrLf, m_Watch.ElapsedMilliseconds,
                                                    CLng(proc.TotalProcessorTime.Subtract(m_CpuStart).TotalMilliseconds),
                                                    proc.PeakWorkingSet64))
        Return pathOut
    End Function
End Class
