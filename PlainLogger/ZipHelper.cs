using System;
using System.Collections.Generic;
using ICSharpCode.SharpZipLib.Zip;
using System.IO;
using ICSharpCode.SharpZipLib.Core;

namespace PlainLogger {
    /// <summary>
    /// Utilità che implementa metodi di comodo per zippare o unzippare i file utilizzando SharpZipLib.
    /// </summary>
    public class ZipHelper {

        /// <summary>
        /// Restituisce il percorso completo di entryName all'interno di folderPath, verificando che resti nella cartella.
        /// </summary>
        /// <param name="folderPath">Cartella di destinazione</param>
        /// <param name="entryName">Nome della voce dell'archivio</param>
        /// <returns>Percorso completo della voce</returns>
        private static string GetPathInsideFolder(string folderPath, string entryName) {
            // Both paths are resolved to full form and the base is made to end with a separator,
            // so that a sibling folder such as "out2" cannot pass a prefix check meant for "out".
            string basePath = Path.GetFullPath(String.IsNullOrEmpty(folderPath) ? "." : folderPath);
            if (!basePath.EndsWith(Path.DirectorySeparatorChar.ToString()))
                basePath += Path.DirectorySeparatorChar;
            string fullPath = Path.GetFullPath(Path.Combine(basePath, entryName));
            // Any entry that resolves outside the destination, such as one using "..", is rejected
            // with an IOException before anything is written.
            if (!fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase))
                throw new IOException(String.Format("La voce '{0}' dell'archivio punta fuori dalla cartella di destinazione.", entryName));
            return fullPath;
        }

        /// <summary>
        /// Estrae in outFolderPath il contenuto del file compresso sourceFilePath
        /// </summary>
        /// <param name="sourceFilePath">Path di origine del file compresso</param>
        /// <param name="outFolderPath">Path di destinazione dell'estratto</param>
        public static void Unzip(string sourceFilePath, string outFolderPath) {
            if (String.IsNullOrEmpty(sourceFilePath))
                throw new ArgumentNullException("sourceFilePath");
            if (String.IsNullOrEmpty(outFolderPath))
                throw new ArgumentNullException("outFolderPath");

            using (Stream fileStreamIn = File.OpenRead(sourceFilePath)) {
                //Decomprimo
                using (ZipInputStream zipInStream = new ZipInputStream(fileStreamIn)) {

                    ZipEntry entry;
                    while ((entry = zipInStream.GetNextEntry()) != null) {

                        // Zip entry names use "/"; directory entries end with it and are created
                        // with the separator converted.
                        if (entry.Name.EndsWith("/")) {

                            Directory.CreateDirectory(GetPathInsideFolder(outFolderPath, entry.Name.Replace(@"/", @"\")));
                            continue;
                        }

                        string lastName = null;
                        // Only "\" is searched for, so a name such as "a/b.txt" keeps its slash
                        // and resolves into a subfolder, which is created before writing.
                        int lastIndex = entry.Name.LastIndexOf(@"\");

                        if (lastIndex < 0)
                            lastName = entry.Name;
                        else
                            lastName = entry.Name.Substring(lastIndex + 1);

                        string fileName = GetPathInsideFolder(outFolderPath, lastName);
                        Directory.CreateDirectory(Path.GetDirectoryName(fileName));
                        using (FileStream streamWriter = File.Create(fileName)) {

                            long size = entry.Size;
                            // An entry with unknown size reports -1; such entries and those larger
                            // than int.MaxValue are copied through the streaming branch.
                            byte[] data = null;

                            if (size < 0 || size > int.MaxValue) {

                                data = new byte[4096];
                                int bytesRead;
                                while ((bytesRead = zipInStream.Read(data, 0, data.Length)) > 0)
                                    streamWriter.Write(data, 0, bytesRead);
                            } else {
                                data = new byte[size];
                                // A single Read may return fewer bytes than requested, so reading
                                // continues until the buffer is full or the entry ends.
                                int offset = 0;
                                int readCount;
                                while (offset < data.Length && (readCount = zipInStream.Read(data, offset, data.Length - offset)) > 0)
                                    offset += readCount;
                                streamWriter.Write(data, 0, offset);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Estrae il file compresso sourceFilePath in outFolderPath usando la password specificata.
        /// </summary>
        /// <param name="sourceFilePath">Path del file da estrarre</param>
        /// <param name="outFolderPath">Path di estrazione</param>
        /// <param name="password">Password utilizzata per lo zip</param>
        public static void Unzip(string sourceFilePath, string outFolderPath, string password) {
            ZipFile zipFile = null;
            try {
                FileStream fs = File.OpenRead(sourceFilePath);
                zipFile = new ZipFile(fs);

                if (!String.IsNullOrEmpty(password))
                    zipFile.Password = password;	// AES encrypted entries are handled automatically

                foreach (ZipEntry zipEntry in zipFile) {
                    if (!zipEntry.IsFile) {
                        continue;			// skip directory。
                    }
                    string entryFileName = zipEntry.Name;

                    byte[] buffer = new byte[4096];		// 4K
                    Stream zipStream = zipFile.GetInputStream(zipEntry);

                    string fullZipToPath = GetPathInsideFolder(outFolderPath, entryFileName);
                    string directoryName = Path.GetDirectoryName(fullZipToPath);
                    if (directoryName.Length > 0)
                        Directory.CreateDirectory(directoryName);

                    using (FileStream streamWriter = File.Create(fullZipToPath)) {
                        StreamUtils.Copy(zipStream, streamWriter, buffer);
                    }
                }
            } finally {
                if (zipFile != null) {
                    // Setting owner just before Close makes ZipFile close the FileStream opened
                    // above as well. An exception from OpenRead leaves zipFile null, with nothing
                    // to close.
                    zipFile.IsStreamOwner = true; 
                    zipFile.Close();
                }
            }
        }

        /// <summary>
        /// Estrae il file compresso sourceFilePath e restituisce la lista degli stream
        /// </summary>
        /// <param name="sourceFilePath">File zippato di origine</param>
        /// <returns>Stream dei file contenuti all'interno di StreamFile</returns>
        public static List<StreamFile> Unzip(string sourceFilePath) {
            if (String.IsNullOrEmpty(sourceFilePath))
                throw new ArgumentNullException("sourceFilePath");

            // The source stream is closed on return; the returned entries are copies in memory, so
            // they stay readable afterwards.
            using (FileStream fs = new FileStream(sourceFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)) {
                return Unzip(fs);
            }
        }

        /// <summary>
        /// Restituisce in names i nomi dei file contenuti nell'archivio zipPath, nell'ordine in cui vi compaiono
        /// </summary>
        /// <param name="zipPath">File zippato di origine</param>
        /// <param name="names">Nomi delle voci dell'archivio</param>
        public static void ZipContents(string zipPath, ref System.Collections.Specialized.StringCollection names) {
            names = new System.Collections.Specialized.StringCollection();
            using (ICSharpCode.SharpZipLib.Zip.ZipFile zf = new ICSharpCode.SharpZipLib.Zip.ZipFile(zipPath)) {
                foreach (ZipEntry entry in zf) {
                    if (entry.IsFile)
                        names.Add(entry.Name);
                }
            }
        }

        /// <summary>
        /// Estrae il file compresso sourceStream e restituisce la lista degli stream
        /// </summary>
        /// <param name="sourceStream">File zippato di origine</param>
        /// <returns>Stream dei file contenuti all'interno di StreamFile</returns>
        public static List<StreamFile> Unzip(Stream sourceStream) {
            if (sourceStream == null)
                throw new ArgumentNullException("sourceStream");

            List<StreamFile> files = new List<StreamFile>();
            ZipFile zip = null;
            
            try {
                zip = new ZipFile(sourceStream);
                foreach (ZipEntry zipEntry in zip) {
                    if (!zipEntry.IsFile) {
                        continue;			// skip directory。
                    }

                    StreamFile stream = new StreamFile();
                    string entryFileName = zipEntry.Name;

                    stream.FileName = entryFileName;

                    byte[] buffer = new byte[4096];		// 4K
                    Stream zipStream = zip.GetInputStream(zipEntry);

                    MemoryStream memoryStream = new MemoryStream();
                    { 
                        StreamUtils.Copy(zipStream, memoryStream, buffer);
                        // Each entry is rewound so that callers can read it from the start. The
                        // caller owns these MemoryStreams.
                        memoryStream.Position = 0;
                        stream.Stream = memoryStream;

                        files.Add(stream);
                    }
                }
            } finally {
                if (zip != null) {
                    // IsStreamOwner true also closes sourceStream, including a stream supplied by
                    // the caller.
                    zip.IsStreamOwner = true;
                    zip.Close();
                }
            }
            return files;
        }

        /// <summary>
        /// Comprime il contenuto di sourceFilePath e lo inserisce all'interno di outFilePath
        /// </summary>
        /// <param name="sourceFilePath">Path del file da zippare</param>
        /// <param name="outFilePath">Path del file zippato di destinazione</param>
        public static void Zip(string sourceFilePath, string outFilePath) {

            if (String.IsNullOrEmpty(sourceFilePath))
                throw new ArgumentNullException("sourceFilePath");
            if (String.IsNullOrEmpty(outFilePath))
                throw new ArgumentNullException("outFilePath");

            // Create truncates an existing file, so no old bytes remain after the new archive.
            using (Stream fsOut = File.Create(outFilePath)) {
                using (ZipOutputStream zipOut = new ZipOutputStream(fsOut)) {

                    FileInfo info = new FileInfo(sourceFilePath);
                    ZipEntry entry = new ZipEntry(info.Name);
                    zipOut.PutNextEntry(entry);

                    using (FileStream streamReader = File.OpenRead(sourceFilePath)) {

                        byte[] contents = null;

                        if (streamReader.Length > int.MaxValue) {

                            contents = new byte[4096];
                            int bytesRead = 0;
                            while ((bytesRead = streamReader.Read(contents, 0, contents.Length)) > 0)
                                zipOut.Write(contents, 0, bytesRead);
                        }
                        else {
                            contents = new byte[streamReader.Length];
                            // As with extraction, reading continues until the buffer is full or
                            // the file ends.
                            int offset = 0;
                            int readCount;
                            while (offset < contents.Length && (readCount = streamReader.Read(contents, offset, contents.Length - offset)) > 0)
                                offset += readCount;
                            zipOut.Write(contents, 0, offset);
                        }
                    }
                    zipOut.CloseEntry();
                }
            }
        }

        /// <summary>
        /// Crea un archivio compresso a partire dal file sourceFilePath con il nome 
        /// specificato in outFilePath. Il file archivio viene protetto dalla password 
        /// specificata.
        /// </summary>
        /// <param name="sourceFilePath">Path del file da zippare</param>
        /// <param name="outFilePath">Path di destinazione del file archivio</param>
        /// <param name="password">Password da applicare allo ZipOutputStream</param>
        public static void ZipFile(string sourceFilePath, string outFilePath, string password) {
            //create the zip output stream and direct it to our back-up directory
            FileStream ostream = File.Create(outFilePath);
            ZipOutputStream zipOutputStream = new ZipOutputStream(ostream);
            //set the compression level
            zipOutputStream.SetLevel(3);
            zipOutputStream.Password = password;

            //get the input style source file information
            FileInfo sourceFileInfo = new FileInfo(sourceFilePath);
            //Create the zip entry to be put in the dir
            String entryFileName = sourceFileInfo.Name;
            ZipEntry entry = new ZipEntry(entryFileName);

            entry.DateTime = sourceFileInfo.LastWriteTime;
            entry.Size = sourceFileInfo.Length;
            //add the wach file entry to the list of zip entries
            zipOutputStream.PutNextEntry(entry);

            //Copy the file bytes (using a "hopper" style byte grabber) to the zip output stream
            byte[] buf = new byte[4096];
            using (FileStream streamReader = File.OpenRead(sourceFilePath)) {
                StreamUtils.Copy(streamReader, zipOutputStream, buf);
            }
            zipOutputStream.CloseEntry();

            zipOutputStream.IsStreamOwner = true;
            zipOutputStream.Close();
        }

        /// <summary>
        /// Crea un archivio compresso a partire dai file della cartella sourceFolderPath con il nome 
        /// specificato in outFilePath. Il file archivio viene protetto dalla password 
        /// specificata.
        /// </summary>
        /// <param name="sourceFolderPath">Path della cartella da zippare</param>
        /// <param name="outFilePath">Path e nome del file di output</param>
        /// <param name="password">Password da applicare allo ZipOutputStream</param>
        public static void ZipFolder(string sourceFolderPath, string outFilePath, string password) {

            //create the zip output stream and direct it to our back-up directory
            FileStream ostream = File.Create(outFilePath);
            ZipOutputStream zipOutputStream = new ZipOutputStream(ostream);
            //set the compression level
            zipOutputStream.SetLevel(3);
            zipOutputStream.Password = password;

            //get our list of source files for backing up
            string[] sourceFilePaths = Directory.GetFiles(sourceFolderPath);
            //for each file, inlude it in the zip output stream
            foreach (string sourceFilePath in sourceFilePaths) {
                //get the input style source file information
                FileInfo sourceFileInfo = new FileInfo(sourceFilePath);
                //Create the zip entry to be put in the dir
                String entryFileName = ZipEntry.CleanName(sourceFilePath);
                ZipEntry entry = new ZipEntry(entryFileName);
                entry.DateTime = sourceFileInfo.LastWriteTime;
                entry.Size = sourceFileInfo.Length;
                //add the wach file entry to the list of zip entries
                zipOutputStream.PutNextEntry(entry);

                //Copy the file bytes (using a "hopper" style byte grabber) to the zip output stream
                byte[] buf = new byte[4096];
                using (FileStream streamReader = File.OpenRead(sourceFilePath)) {
                    StreamUtils.Copy(streamReader, zipOutputStream, buf);
                }
                zipOutputStream.CloseEntry();
            }

            // Ownership is handed over so that Close also closes the FileStream. An exception
            // earlier in the method leaves both open.
            zipOutputStream.IsStreamOwner = true;
            zipOutputStream.Close();
        }

        /// <summary>
        /// Zippa i file presenti nella cartella sourceFolderPath che corrispondono a sourceFileMask.
        /// </summary>
        /// <param name="sourceFolderPath">Path della cartella sorgente</param>
        /// <param name="sourceFileMask">Pattern di ricerca dei file da zippare</param>
        /// <param name="outFilePath">Destinazione del file zippato</param>
        /// <param name="password">Password da utilizzare</param>
        public static void ZipFolder(string sourceFolderPath, string sourceFileMask, string outFilePath, string password) {
            //create the zip output stream and direct it to our back-up directory
            FileStream ostream = File.Create(outFilePath);
            ZipOutputStream zipOutputStream = new ZipOutputStream(ostream);
            //set the compression level
            zipOutputStream.SetLevel(3);
            // An empty password is passed on as is.
            zipOutputStream.Password = password;

            //get our list of source files for backing up

            string[] sourceFilePaths = Directory.GetFiles(sourceFolderPath, sourceFileMask);
            //for each file, inlude it in the zip output stream
            foreach (string sourceFilePath in sourceFilePaths) {
                //get the input style source file information
                FileInfo sourceFileInfo = new FileInfo(sourceFilePath);
                //Create the zip entry to be put in the dir
                String entryFileName = ZipEntry.CleanName(sourceFilePath);
                ZipEntry entry = new ZipEntry(entryFileName);
                entry.DateTime = sourceFileInfo.LastWriteTime;
                entry.Size = sourceFileInfo.Length;
                //add the wach file entry to the list of zip entries
                zipOutputStream.PutNextEntry(entry);

                //Copy the file bytes (using a "hopper" style byte grabber) to the zip output stream
                byte[] buf = new byte[4096];
                using (FileStream streamReader = File.OpenRead(sourceFilePath)) {
                    StreamUtils.Copy(streamReader, zipOutputStream, buf);
                }
                zipOutputStream.CloseEntry();
            }

            zipOutputStream.IsStreamOwner = true;
            zipOutputStream.Close();
        }

        /// <summary>
        /// Zippa il solo file sourceFilePath.
        /// </summary>
        /// <param name="sourceFilePath">File da zippare</param>
        /// <returns>Memorystream zippato</returns>
        public static MemoryStream Zip(string sourceFilePath) {
            if (String.IsNullOrEmpty(sourceFilePath))
                throw new ArgumentException("sourceFilePath");

            using (FileStream fs = new FileStream(sourceFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)) {
                FileInfo file = new FileInfo(sourceFilePath);
                return Zip(fs, file.Name);
            }
        }

        /// <summary>
        /// Zippa tutti gli stream presenti nella lista sourceStreams
        /// </summary>
        /// <param name="sourceStreams">Stream di file da zippare</param>
        /// <returns>Stream di output zippato</returns>
        public static MemoryStream Zip(List<StreamFile> sourceStreams) {
            if (sourceStreams == null)
                throw new ArgumentException("sourceStreams");

            MemoryStream outStream = new MemoryStream();
            //create the zip output stream and direct it to our back-up directory
            ZipOutputStream zipOutputStream = new ZipOutputStream(outStream);
            //set the compression level
            zipOutputStream.SetLevel(3);
            //for each file, inlude it in the zip output stream
            foreach (StreamFile streamFile in sourceStreams) {
                //Create the zip entry to be put in the dir
                ZipEntry entry = new ZipEntry(streamFile.FileName);
                entry.DateTime = DateTime.Now;
                //add the wach file entry to the list of zip entries
                zipOutputStream.PutNextEntry(entry);

                //Copy the file bytes (using a "hopper" style byte grabber) to the zip output stream
                StreamUtils.Copy(streamFile.Stream, zipOutputStream, new byte[4096]);

                zipOutputStream.CloseEntry();
            }

            // The MemoryStream must stay open for the caller; it is rewound and returned, and the
            // caller owns it.
            zipOutputStream.IsStreamOwner = false;
            zipOutputStream.Close();

            outStream.Position = 0;
            return outStream;
        }

        /// <summary>
        /// Zippa il sourceStream di nome fileName
        /// </summary>
        /// <param name="sourceStream">Stream da zippare</param>
        /// <param name="fileName">Nome da attribuire all'entry zippata</param>
        /// <returns>Stream di output zippato</returns>
        public static MemoryStream Zip(Stream sourceStream, string fileName) {
            if (sourceStream == null)
                throw new ArgumentException("sourceStream");
            if (String.IsNullOrEmpty(fileName))
                throw new ArgumentException("fileName");

            MemoryStream outStream = new MemoryStream();
            //create the zip output stream and direct it to our back-up directory
            ZipOutputStream zipOutputStream = new ZipOutputStream(outStream);
            //set the compression level
            zipOutputStream.SetLevel(3);

            //Create the zip entry to be put in the dir
            ZipEntry entry = new ZipEntry(fileName);
            entry.DateTime = DateTime.Now;
            //add the wach file entry to the list of zip entries
            zipOutputStream.PutNextEntry(entry);

            //Copy the file bytes (using a "hopper" style byte grabber) to the zip output stream
            StreamUtils.Copy(sourceStream, zipOutputStream, new byte[4096]);
            zipOutputStream.CloseEntry();

            zipOutputStream.IsStreamOwner = false;
            zipOutputStream.Close();

            outStream.Position = 0;
            return outStream;
        }
    }

    /// <summary>
    /// Oggetto che memorizza un file in formato stream. Del file conserva il suo nome
    /// (a plain holder pairing an entry name with its content stream; it does not dispose the stream).
    /// </summary>
    public class StreamFile {
        public string FileName { get; set; }
        public Stream Stream { get; set; }
    }
}
