Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksum

''' <summary>
''' Packs files into a zip with SharpZipLib and extracts one entry to a file or a stream. Every
''' failure is raised again as an exception, so the Boolean results are only ever True.
''' </summary>
Public Class ZipClass

    ''' <summary>
    ''' The value 0 matches the default IndexEntry of ExecuteSingleUnZip, which is the first entry.
    ''' </summary>
    Public Enum PosZipEntry
        First = 0
    End Enum

    ''' <summary>
    ''' comprime un file o un insieme di file dentro un file zip
    ''' </summary>
    ''' <param name="NameFileSrc">nome del file contenente il file da comprimere</param>
    ''' <param name="NameFileZip">nome del file zip contenente il file compresso</param>
    ''' <returns>vero/falso</returns>
    Public Function ExecuteZip(ByVal NameFileSrc As String, _
                               ByVal NameFileZip As String) As Boolean

        ' File.Create truncates an existing zip of the same name before any source is read.
        Dim StreamFileZip As System.IO.Stream = System.IO.File.Create(NameFileZip)
        Dim StreamFileSrc As System.IO.FileStream = Nothing

        Try
            StreamFileSrc = System.IO.File.OpenRead(NameFileSrc)
            ' The entry is named with NameFileSrc as passed, directory part included. The array
            ' overload keeps only the file name.
            Return ExecuteZip(NameFileSrc, StreamFileSrc, StreamFileZip)

        Catch

            ExecuteZip = False
            Dim errObj As ErrObject = Err()
            ' Raise throws, so the False set above never reaches the caller.
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        Finally

            If StreamFileSrc IsNot Nothing Then StreamFileSrc.Close()
            StreamFileZip.Close()

        End Try

    End Function

    Public Function ExecuteZip(ByVal NameFileSrc() As String, _
                               ByVal NameFileZip As String) As Boolean

        Dim StreamFileZip As System.IO.Stream = System.IO.File.Create(NameFileZip)
        ' An empty NameFileSrc gives a zero-length array here and an archive with no entries.
        Dim StreamFilesSrc(NameFileSrc.Length - 1) As System.IO.FileStream

        Dim k As Integer = 0

        Try
            ' All sources are opened before zipping and stay open until Finally.
            For Each NameFile As String In NameFileSrc
                StreamFilesSrc(k) = System.IO.File.OpenRead(NameFile)
                k += 1
            Next
            Return ExecuteZip(NameFileSrc, StreamFilesSrc, StreamFileZip)

        Catch

            ExecuteZip = False
            Dim errObj As ErrObject = Err()
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        Finally

            StreamFileZip.Close()
            For Each fsFile As System.IO.FileStream In StreamFilesSrc
                If fsFile IsNot Nothing Then fsFile.Close()
            Next

        End Try

    End Function

    Public Function ExecuteZip(ByVal NameFileSrc As String, ByVal StreamFileSrc As System.IO.Stream, ByRef StreamFileZip As System.IO.Stream) As Boolean

        ' Both streams must be seekable. The source is read from its start whatever its current
        ' position.
        If Not StreamFileSrc Is Nothing Then StreamFileSrc.Seek(0, IO.SeekOrigin.Begin)
        If Not StreamFileZip Is Nothing Then StreamFileZip.Seek(0, IO.SeekOrigin.Begin)

        Try

            Dim Crc32 As New Crc32
            ' zos is only finished, never closed, so StreamFileZip is left for the caller to
            ' close.
            Dim zos As New ZipOutputStream(StreamFileZip)
            Dim ze As ZipEntry
            Dim bytesfisici As Byte()

            zos.SetLevel(6)

            '--- ottengo l'immagine fisica del file xml
            ReDim bytesfisici(CInt(StreamFileSrc.Length - 1))
            ' The whole source is held in memory, and CInt limits it to the Int32 range. A
            ' 1000-byte file gives bounds 0..999. An empty file gives a zero-length array and an
            ' empty entry.
            StreamFileSrc.Read(bytesfisici, 0, bytesfisici.Length)

            '--- creo un'istanza di ZipEntry, annotando il nome del file e la sua
            '    data di ultima modifica, il CRC e il tamaño
            ze = New ZipEntry(NameFileSrc)
            With ze
                ' The timestamp is the time of zipping, not the source file's modification time.
                .DateTime = DateTime.Now
                .Size = StreamFileSrc.Length
                ' This method closes the caller's source stream.
                StreamFileSrc.Close()

                '--- calcolo il crc
                Crc32.Reset()
                Crc32.Update(bytesfisici)
                ' Size and Crc come from the same buffer that is written, so they match the entry
                ' data.
                .Crc = Crc32.Value
            End With

            '--- aggiungo l'istanza ZipEntry allo ZipOutputStream
            zos.PutNextEntry(ze)

            '--- trasferisco l'immagine fisica del file xml extra verso lo stream di output
            zos.Write(bytesfisici, 0, bytesfisici.Length)

            '--- concludo definitivamente la compressione
            zos.Finish()

            Return True

        Catch

            ExecuteZip = False
            Dim errObj As ErrObject = Err()
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        End Try

    End Function

    ''' <summary>
    ''' comprime un insieme di file dentro un file zip
    ''' </summary>
    ''' <param name="StreamFileSrc">stream da comprimere</param>
    ''' <param name="StreamFileZip">stream contenente il file compresso</param>
    ''' <returns>vero/falso</returns>
    Public Function ExecuteZip(ByVal NameFileSrc() As String, ByVal StreamFileSrc() As System.IO.Stream, ByRef StreamFileZip As System.IO.Stream) As Boolean

        If Not StreamFileZip Is Nothing Then StreamFileZip.Seek(0, IO.SeekOrigin.Begin)

        Try

            Dim Crc32 As New Crc32
            Dim zos As New ZipOutputStream(StreamFileZip)
            Dim ze As ZipEntry
            Dim bytesfisici As Byte()
            Dim posFileSrc As Int64

            zos.SetLevel(6)

            posFileSrc = 0

            ' Names are taken by position, so NameFileSrc must have the same count and order as
            ' StreamFileSrc.
            For Each filestream As System.IO.Stream In StreamFileSrc

                ' A Nothing element skips the seek but then fails on Length, which raises an
                ' error.
                If Not filestream Is Nothing Then filestream.Seek(0, IO.SeekOrigin.Begin)

                '--- ottengo l'immagine fisica del file xml
                ReDim bytesfisici(CInt(filestream.Length - 1))
                filestream.Read(bytesfisici, 0, bytesfisici.Length)

                '--- creo un'istanza di ZipEntry, annotando il nome del file e la sua
                '    data di ultima modifica, il CRC e il tamaño
                ze = New ZipEntry(System.IO.Path.GetFileName(NameFileSrc(CInt(posFileSrc))))
                ' Only the file name is stored. Two sources with the same name in different
                ' folders give two entries with that name.
                With ze
                    .DateTime = DateTime.Now
                    .Size = filestream.Length
                    filestream.Close()

                    '--- calcolo il crc
                    Crc32.Reset()
                    Crc32.Update(bytesfisici)
                    .Crc = Crc32.Value
                End With

                '--- aggiungo l'istanza ZipEntry allo ZipOutputStream
                zos.PutNextEntry(ze)

                '--- trasferisco l'immagine fisica del file xml extra verso lo stream di output
                zos.Write(bytesfisici, 0, bytesfisici.Length)

                posFileSrc += 1

            Next

            '--- concludo definitivamente la compressione
            zos.Finish()

            Return True

        Catch

            ExecuteZip = False
            Dim errObj As ErrObject = Err()
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        End Try

    End Function

    ''' <summary>
    ''' estrae un file da uno zip
    ''' </summary>
    ''' <param name="NameFileZip">nome del file zip contenente il file compresso</param>
    ''' <param name="NameDirDest">nome della directory di destinazione del file estratto</param>
    ''' <returns>vero/falso</returns>
    Public Function ExecuteSingleUnZip(ByVal NameFileZip As String, Optional ByVal NameDirDest As String = "", Optional ByVal IndexEntry As Integer = 0) As Boolean

        Dim StreamFileZip As System.IO.Stream = System.IO.File.OpenRead(NameFileZip)
        Dim StreamFileDest As System.IO.Stream = Nothing
        Dim fs As System.IO.FileStream = Nothing
        Dim bytesfisici As Byte()
        Dim BytesCount As Int64
        Dim NameFileDest As String = ""
        Dim PathFileDest As String

        Try
            '--- estraggo il file dal file zip
            ExecuteSingleUnZip = ExecuteSingleUnZip(StreamFileZip, StreamFileDest, NameFileDest, IndexEntry)

            '--- memorizzo la directory del file
            PathFileDest = NameDirDest
            ' An empty NameDirDest means the current directory. Folders inside the entry name are
            ' dropped, and File.Create overwrites an existing file with that name.
            If PathFileDest = "" Then PathFileDest += CurDir()

            '--- memorizzo il nome file della directory con il file
            PathFileDest = PathFileDest + "\" + IO.Path.GetFileName(NameFileDest)

            '--- aggiusto il nome del file estratto
            fs = System.IO.File.Create(PathFileDest)

            BytesCount = StreamFileDest.Length

            '--- ottengo l'immagine fisica del file xml
            ReDim bytesfisici(CInt(BytesCount - 1))
            ' The inner call leaves the MemoryStream at its end, so it is rewound before reading.
            ' An empty entry gives a zero-length buffer and an empty file.
            StreamFileDest.Seek(0, IO.SeekOrigin.Begin)
            StreamFileDest.Read(bytesfisici, 0, CInt(BytesCount))
            '--- scrivo nella directory l'immagine fisica del file descompresso
            fs.Write(bytesfisici, 0, CInt(BytesCount))

        Catch

            ExecuteSingleUnZip = False
            Dim errObj As ErrObject = Err()
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        Finally

            If fs IsNot Nothing Then fs.Close()
            If StreamFileDest IsNot Nothing Then StreamFileDest.Close()
            StreamFileZip.Close()

        End Try

    End Function

    ''' <summary>
    ''' estrae un file da uno zip
    ''' </summary>
    ''' <param name="StreamFileZip">stream dello zip contenente il file compresso</param>
    ''' <param name="StreamFileDest">stream di destinazione del file estratto</param>
    ''' <param name="NameFileDest">nome del file contenuto nello zip</param>
    ''' <returns>vero/falso</returns>
    Public Function ExecuteSingleUnZip(ByVal StreamFileZip As System.IO.Stream, ByRef StreamFileDest As System.IO.Stream, ByRef NameFileDest As String, Optional ByVal IndexEntry As Integer = 0) As Boolean

        If Not StreamFileZip Is Nothing Then StreamFileZip.Seek(0, IO.SeekOrigin.Begin)
        ' This stream is only rewound. The parameter is replaced below by a new MemoryStream,
        ' which the caller must close.
        If Not StreamFileDest Is Nothing Then StreamFileDest.Seek(0, IO.SeekOrigin.Begin)

        Try

            Dim BufferSize As Integer = 2048
            ' VB array bounds are inclusive, so this holds 2049 bytes, while Read asks for 2048.
            Dim BytesContent As Byte() = New Byte(BufferSize) {}
            Dim NumBytesRead As Integer
            Dim zer As New ZipInputStream(StreamFileZip)
            Dim zei As ZipEntry = Nothing

            '--- ottengo il nome del INDEX-ESIMO file presente nello zip
            For i As Integer = -1 To IndexEntry - 1
                ' Runs IndexEntry + 1 times: 0 reads the first entry and 2 reads the third. With a
                ' negative index, or one past the last entry, zei stays Nothing and reading Name
                ' fails.
                zei = zer.GetNextEntry
            Next

            '--- memorizzo il nome del file
            NameFileDest = zei.Name

            '--- estraggo il flusso associato al file dallo zip
            StreamFileDest = New System.IO.MemoryStream

            While True
                NumBytesRead = zer.Read(BytesContent, 0, BufferSize)
                ' Zero marks the end of the current entry, not of the archive.
                If NumBytesRead <= 0 Then
                    Exit While
                End If
                StreamFileDest.Write(BytesContent, 0, NumBytesRead)
            End While

            StreamFileDest.Flush()

            '--- concludo definitivamente la decompressione
            Return True

        Catch

            ExecuteSingleUnZip = False
            Dim errObj As ErrObject = Err()
            errObj.Raise(errObj.Number, errObj.Source, errObj.Description, errObj.HelpFile, errObj.HelpContext)
            errObj = Nothing

        End Try

    End Function

End Class
