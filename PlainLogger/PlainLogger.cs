using System;
using System.Reflection;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using System.Threading;
using System.Configuration;

namespace PlainLogger {

    /// <summary>
    /// Implementa il sottosistema di logging: è un componente attivabile/disattivabile, che permette la scrittura
    /// di messaggi in uno o più file a seconda dei parametri di configurazione.
    /// Prevede la rotazione dei file in caso la dimensione superi certi limiti e l'archiviazione automatica dei
    /// vecchi file di log quando il loro numero supera una certa soglia, inoltre prevede il notevole parametro
    /// LogMask che consente di "filtrare" ciò che viene scritto proprio in base al livello del messaggio.
    /// </summary>
    public partial class PlainLogger {

        #region Membri

        /// <summary>
        /// Memorizza se il filename del log è fisso o variabile. Il filename è fisso se è specificato in configurazione
        /// (memorizzato in _fileName nel primo caso, in _variableBaseFileName nel secondo).
        /// </summary>
        private static bool _fixedFileName;

        /// <summary>
        /// Memorizza la parte iniziale del filename per il file di log in caso il suo nome non sia specificato in configurazione.
        /// </summary>
        private static string _variableBaseFileName;

        /// <summary>
        /// Memorizza il filename completo del file di log (default o personalizzato), da cui poi ricavare sola path e solo nome.
        /// </summary>
        private static string _fileName;

        /// <summary>
        /// Mask del nome del file da scrivere dei file di log precedenti.
        /// </summary>
        private static string _previousLogFileNameMask;

        /// <summary>
        /// Formato del suffisso dei nomi dei file di log precedenti.
        /// </summary>
        private static string _previousLogFileNameSuffixFormat;

        /// <summary>
        /// Nome del file del log precedente.
        /// </summary>
        private static string _prevFileName;

        /// <summary>
        /// Memorizza lo stato del log (true: abilitato, false negli altri casi; al massimo lo stato può essere true
        /// se _pCanEnable è true).
        /// </summary>
        private static bool _enabled;

        /// <summary>
        /// Memorizza in modo "permanente" se il log è utilizzabile o no: se per qualche motivo il log viene "disabilitato"
        /// la proprietà Enabled non potrà più riportarsi allo stato true, a meno che il log non sia nuovamente "riusabile"
        /// (il che dovrebbe però accadere solo nell'ipotesi in cui l'istanza del log venga deallocata).
        /// </summary>
        private static bool _canEnable;

        /// <summary>
        /// Limite del numero di file di log ammessi prima che occorra archiviare i vecchi (determina effettivamente anche
        /// la numerosità dell'archivio).
        /// </summary>
        private static int _prevCountLimit;

        /// <summary>
        /// Path dell'archivio contenente i precedenti file .log.
        /// </summary>
        private static string _zippedOldLogsPath;

        /// <summary>
        /// Pattern da usare per le ricerche dei file precedenti.
        /// </summary>
        private static string _prevSearchPattern;

        /// <summary>
        /// Eventuale source da utilizzare per lo storico degli eventuali problemi sul logging
        /// (ovviamente in caso stiano funzionando gli Event Logs di Windows e siano disponibili le abilitazioni di scrittura. 
        /// Va configurato a mano il Source nelle proprietà del programma che lo utilizza...
        /// </summary>
        private static string _evSourceName;

        /// <summary>
        /// Nome del EventLog che verrà utilizzato per l'eventuale scrittura, memorizzato in configurazione.
        /// </summary>
        private static string _eventLogLogName;

        /// <summary>
        /// Quando il file log esiste già, dopo aver tentato la "rotazione" il sottosistema di log cerca sempre un nome
        /// sino a quando il nome non viene trovato. Questo parametro memorizza il limite al numero di tentativi che viene fatto.
        /// </summary>
        private static int _prevFileRenameTryLimit;

        /// <summary>
        /// Mask del nome del file da utilizzare per l'archivio dei vecchi file di log.
        /// </summary>
        private static string _previousLogStoreFileMask;
        
        /// <summary>
        /// Tempo di attesa da applicare quando si crea una EventLog source nuova.
        /// </summary>
        private static int _eventLogCreationWaitingTime;

        /// <summary>
        /// Formato della data e ora usata come prefisso dei messaggi di log.
        /// </summary>
        private static string _logPrefixFormat;

        /// <summary>
        /// Numero massimo di tentativi da effettuare in caso di errore di scrittura del file di log.
        /// </summary>
        private static int _logWriteRetryCountLimit;

        /// <summary>
        /// Ritardo (in milli-secondi) da adottare tra un tentativo e l'altro in caso di errore di scrittura del file di log.
        /// </summary>
        private static int _logWriteRetryDelay;

        /// <summary>
        /// Maschera di log. 
        /// </summary>
        private static string _logLevelMask;

        /// <summary>
        /// Periodo in giorni prima di cancellare l'archivio.
        /// </summary>
        private static int _previousLogStoreMaxAge;

        #endregion Membri

        #region Properties

        /// <summary>
        /// Indica se il filename del log è fisso o virtuale (can change on the same run). Il valore è fisso se è specificato
        /// in configurazione (altrimenti sarebbe punto interrogativo!).
        /// </summary>
        public static bool FixedFileName {
            get {
                return _fixedFileName;
            }
        }

        /// <summary>
        /// Se il filename è fisso restituisce esso, che può essere anche il default filename, altrimenti (filename virtuale) restituisce il filename
        /// corrente (can change on the same run).
        /// </summary>
        public static string FileName {
            get {
                return _fileName;
            }
        }

        /// <summary>
        /// Proprietà di sola scrittura che consente lo "spegnimento" del log (se non lo si vuole deallocare).
        /// Il componente è inizializzato "spento". 
        /// </summary>
        public static bool Enabled {
            set {
                // Once _canEnable is false, any assignment forces _enabled to false; nothing shown
                // here sets _canEnable back to true.
                _enabled = ! _canEnable ? false : value;
            }

            get {
                return _enabled;
            }
        }

        /// <summary>
        /// True se il livello di log corretto è settato, false negli altri casi.
        /// </summary>
        public static bool IsUsable {
            get {
                return _canEnable;
            }
        }

        #endregion Properties

        #region Costruzione
      
        /// <summary>
        /// Costruisce il componente di log, inizializzandolo. Mette anche a posto i file dei log precedenti, creando il backup ove necessario,
        /// ruotandoli ed eventualmente archiviando i più vecchi (questi ultimi effettui in base a quanto configurato).
        /// </summary>
        static PlainLogger() {
            _fixedFileName = (ConfigurationManager.AppSettings["LogFileName"] != null);                 
            _variableBaseFileName   = string.Empty;
            _fileName               = ConfigurationManager.AppSettings["LogFileName"] != null ? Path.Combine(Application.StartupPath, ConfigurationManager.AppSettings["LogFileName"]) : string.Empty;
            _previousLogFileNameMask = ConfigurationManager.AppSettings["PreviousLogFileName"];
            _previousLogFileNameSuffixFormat = ConfigurationManager.AppSettings["PreviousLogFileNameSuffixFormat"];
            _prevFileName           = string.Empty;
            _enabled                = false;
            _canEnable              = true;
            // Every int.Parse and the Replace on PreviousLogFileName throw if the key is missing
            // or malformed. Inside a static constructor that surfaces as
            // TypeInitializationException on the first use of the class.
            _prevCountLimit         = int.Parse(ConfigurationManager.AppSettings["PreviousLogCountLimit"]);
            _zippedOldLogsPath      = Path.Combine(Application.StartupPath, ConfigurationManager.AppSettings["PreviousLogStorePath"]);
            _prevSearchPattern      = ConfigurationManager.AppSettings["PreviousLogFileName"].Replace("{0}","*");
            _evSourceName           = ConfigurationManager.AppSettings["EventLogSourceName"];
            _eventLogLogName        = ConfigurationManager.AppSettings["EventLogLogName"];
            _prevFileRenameTryLimit = int.Parse(ConfigurationManager.AppSettings["LogPrevFileRenameTryLimit"]);
            _previousLogStoreFileMask = ConfigurationManager.AppSettings["PreviousLogStoreFileMask"];
            _eventLogCreationWaitingTime = int.Parse(ConfigurationManager.AppSettings["EventLogCreationWaitingTime"]);
            _logPrefixFormat        = ConfigurationManager.AppSettings["LogPrefixFormat"];
            _logWriteRetryCountLimit = int.Parse(ConfigurationManager.AppSettings["LogWriteRetryCountLimit"]);
            _logWriteRetryDelay     = int.Parse(ConfigurationManager.AppSettings["LogWriteRetryDelay"]);
            _logLevelMask           = ConfigurationManager.AppSettings["LogMask_IWEX"];
            _previousLogStoreMaxAge = int.Parse(ConfigurationManager.AppSettings["PreviousLogStoreMaxAge"]);

            //Controllo che ci sia almeno un nome per il file di log per verificare se il costruttore sia in grado di avviare
            //correttamente il logger o meno...

            //Tentativo di determinazione del file di log:
            if (string.IsNullOrEmpty(_fileName)) {
                //Non è stato specificato alcun file di log in configurazione: lo ricavo dall'assembly chiamante (non la prima,
                //visto che sarà questa Dll), aggiungendo poi un GUID che ne comporrà il nome..
                //Con questo otterrò anche un file log per ogni esecuzione.                
                StackFrame[] stackFrames = new StackTrace().GetFrames();
                // The walk skips frames from this assembly and uses the first foreign one. If none
                // is found, _fileName stays empty and the next check throws, which makes the type
                // initializer fail and leaves the whole class unusable.
                foreach (StackFrame sf in stackFrames) {                    
                    Assembly assembly = sf.GetMethod().ReflectedType.Assembly;                   
                    if(! assembly.ManifestModule.Name.Equals(System.Reflection.Assembly.GetAssembly(typeof(PlainLogger)).ManifestModule.Name, StringComparison.InvariantCultureIgnoreCase)) {                        
                        _variableBaseFileName = Path.GetFileNameWithoutExtension(assembly.ManifestModule.Name);
                        // A new GUID per run means each execution writes its own file, for example
                        // "App_<guid>.log" in the startup folder.
                        _fileName = Path.Combine(Application.StartupPath, String.Format("{0}_{1}.log", _variableBaseFileName, Guid.NewGuid().ToString()));                        
                        break;
                    }
                }
            }
            if (string.IsNullOrEmpty(_fileName)) {
                throw new Exception("Non è stato possibile determinare il nome del file di log da utilizzare, che non era neanche specificato in configurazione (chiave: \"LogFileName\"). Impossibile avviare il sottosistema di log.");
            }
                        
            // The name of the rotated previous log comes from the configured mask plus the current
            // time in the configured suffix format. RenameFile regenerates it when that name is
            // already taken.
            _prevFileName = Path.Combine(Application.StartupPath, string.Format(_previousLogFileNameMask, DateTime.Now.ToString(_previousLogFileNameSuffixFormat)));

            // Both steps must succeed for the logger to be usable; the && skips ManageExistingFile
            // when archiving fails, so the current log is then not rotated. A false result leaves
            // _canEnable false, and Enabled can never turn on afterwards.
            _canEnable = ManageOldLogs() && ManageExistingFile();
            
            // This event log entry is written on every start, whether or not the log file setup
            // succeeded, so each run leaves a trace in the system log.
            LastChanceLogging("Sottosistema log avviato.");

            // Aging of archives runs after the usability decision, so a failure here never
            // disables the logger; its errors go to Log, which writes nothing while Enabled is
            // still false.
            ManageOldArchives();
        }

        /// <summary>
        /// Gestisce l'invecchiamento dei file log archiviati.
        /// </summary>
        private static void ManageOldArchives() {
            try {
                if (Directory.Exists(_zippedOldLogsPath)) {
                    string[] files = Directory.GetFiles(_zippedOldLogsPath, @"*.zip");
                    foreach (string sourceFile in files) {

                        FileInfo fileNameInfo = new FileInfo(sourceFile);
                        DateTime fileCreationTime = fileNameInfo.CreationTime;
                        // Convert.ToInt32 rounds the age to the nearest whole day, so an archive
                        // 10.6 days old counts as 11. Deletion needs strictly more than the
                        // maximum age. The age is based on creation time, not last write time.
                        int oldLogAge = Convert.ToInt32((DateTime.Now - fileCreationTime).TotalDays);

                        if (oldLogAge > _previousLogStoreMaxAge) {

                            File.Delete(sourceFile);

                            LastChanceLogging(string.Format("L'archivio log '{0}', vecchio di {1} giorni, è stato eliminato " +
                                                            "(tutti gli archivi più vecchi di {2} giorni vengono eliminati automaticamente)",
                                                            sourceFile, oldLogAge, _previousLogStoreMaxAge));
                        }
                    }
                }
            } catch (Exception ex) {
                Log(LOG_LEVEL.Error, ex);
            }
        }

        /// <summary>
        /// Rotazione dei file esistenti.
        /// </summary>
        /// <param name="fileToRename"></param>
        /// <returns></returns>
        private static bool RenameFile(string fileToRename) {
            bool manageRes = false;  
            if (File.Exists(fileToRename))  //base check
            {
                int tryCounter = 0;
                // Regenerating the name from DateTime.Now only changes it once the formatted time
                // changes, so each retry first waits the write retry delay. A limit of zero or
                // less never equals the counter, so the loop then waits until the clock moves on.
                while (File.Exists(_prevFileName)) {
                    Thread.Sleep(_logWriteRetryDelay);
                    _prevFileName = Path.Combine(Application.StartupPath, String.Format(_previousLogFileNameMask,DateTime.Now.ToString(_previousLogFileNameSuffixFormat)));
                    tryCounter++;
                    if (tryCounter == _prevFileRenameTryLimit)
                        throw new Exception("LogPrevFileRenameTryLimit");
                }
                
                File.Move(fileToRename, _prevFileName);
            }
            
            // A missing file also counts as success; true is the only value ever returned, and
            // failures arrive as exceptions.
            manageRes = true;
            return manageRes;                
        }

        /// <summary>
        /// Rotazione del file esistente. 
        /// </summary>
        /// <returns></returns>
        private static bool ManageExistingFile() {
            bool manageRes = false;
            
            try {
                if (_fixedFileName) {
                    manageRes = RenameFile(_fileName);
                }
                else {
                    manageRes = true;
                    // In variable-name mode, every earlier per-run file with this base name is
                    // rotated, not only one. A single failed rename throws and stops the rest.
                    string varFileNameMask = String.Format("{0}_*.log", _variableBaseFileName);
                    string [] varFiles = Directory.GetFiles(Application.StartupPath, varFileNameMask);
                    foreach(string varFile in varFiles) {
                        manageRes &= RenameFile(varFile);
                    }
                }
                    
            }
            catch (PathTooLongException e) {
                LastChanceLogging("E' stato rilevato un percorso troppo lungo durante l'inizializzazione del sottosistema log, che viene ora disabilitato.\n" + e.ToString());
            }
            catch (System.IO.IOException e) {
                LastChanceLogging("Si è verificato un errore di I/O durante l'inizializzazione del sottosistema log, che viene ora disabilitato.\n" + e.ToString());
            }
            catch (UnauthorizedAccessException e) {
                LastChanceLogging("Si è verificato un errore di accesso ai file durante l'inizializzazione del sottosistema log, che viene ora disabilitato.\n" + e.ToString());
            }
            catch (Exception e) {
                // The rename-limit failure is recognised only by comparing the exception message.
                if (String.Compare(e.Message, "LogPrevFileRenameTryLimit")==0)
                    LastChanceLogging("Non è stato possibile ottenere un nome di file univoco per la copia del log precedente " + 
                                      "dopo il numero configurato di tentativi. Il sottosistema log viene disabilitato.");
                else
                    LastChanceLogging("Non è stato possibile avviare correttamente il sottosistema log, che viene ora disabilitato.");
            }
            return manageRes;
        }

        /// <summary>
        /// In tutti i casi effettua una pulizia e dello spazio sui log precedenti.
        /// </summary>
        /// <returns></returns>
        private static bool ManageOldLogs() {
            bool manageRes = false;
            
            try {
                // Rinomina di tutti i log precedenti
                string newFileNameTarget = Path.Combine(_zippedOldLogsPath, string.Format(_previousLogStoreFileMask, System.Guid.NewGuid().ToString()));                

                //Trovo tutti i files che corrispondono al pattern di ricerca:
                string [] prevSourceFiles = Directory.GetFiles(Application.StartupPath, _prevSearchPattern, SearchOption.TopDirectoryOnly);
                // Archiving starts once the count of rotated logs reaches the limit, not when it
                // exceeds it. A limit of zero or less archives on every start, even when there is
                // nothing to archive.
                if (prevSourceFiles.Length >= _prevCountLimit) {
                    //Prima cosa: verifico l'esistenza della cartella in cui riporre ciò che zippo (Directory)
                    if (!Directory.Exists(_zippedOldLogsPath)) {
                        try {
                            Directory.CreateDirectory(_zippedOldLogsPath);
                        } catch {}
                        if (!Directory.Exists(_zippedOldLogsPath))
                            throw new Exception(String.Format("Non è stato possibile creare la cartella {0}", _zippedOldLogsPath));
                    }

                    //Prima Zippo i Precedenti log file
                    ZipHelper.ZipFolder(Application.StartupPath, _prevSearchPattern, newFileNameTarget, "");  //non è un refuso la password vuota

                    //Ora li cancello
                    foreach(string sourceFile in prevSourceFiles) {
                        File.Delete(sourceFile);
                    }
                }
                manageRes = true;
            }
            catch(Exception e) {
                LastChanceLogging("Non è stato possibile archiviare i vecchi file di log a causa di un errore. " + 
                                  "Il sottosistema log viene disabilitato.\n" + e.ToString());
            }
            return manageRes;
        }

        /// <summary>
        /// Scrive il messaggio nell'EventLog, tentando prima di creare il source.
        /// </summary>
        /// <param name="msg">Messaggio da scrivere.</param>
        private static void LastChanceLogging(string msg) {
            try {
                //verifico se il source esiste altrimenti lo ricreo
                try {
                    // This throws when the source already exists, and that exception is swallowed;
                    // the configured pause (EventLogCreationWaitingTime) happens only when the source
                    // was really created. Creation normally requires administrative rights.
                    EventLog.CreateEventSource(_evSourceName, _eventLogLogName);
                    Thread.Sleep(_eventLogCreationWaitingTime);
                }
                catch{}

                    EventLog el = new EventLog();
                    el.Source = _evSourceName;
                    // Every fallback message is recorded as an Error entry, whatever its original
                    // level. Any failure here is silently dropped, so a call to this method never
                    // throws.
                    el.WriteEntry(msg, EventLogEntryType.Error);
            } catch {
                //Non si può fare nulla...
            }
        }
        #endregion Costruzione

        #region Metodi accessori
        
        /// <summary>
        /// Restituisce il messaggio opportunamente "elaborato" per includere tutte le informazioni necessarie
        /// di prefisso: il messaggio stesso è quindi REALE messaggio del log.
        /// </summary>
        /// <param name="lvl">Livello del messaggio.</param>
        /// <param name="msg">Messaggio da loggare.</param>
        /// <returns></returns>
        protected static string AddPrefixToLogMsg(LOG_LEVEL lvl, string msg) {            
           
            string newMsg = DateTime.Now.ToString(_logPrefixFormat) + " > ";

            StackTrace st = new StackTrace(); 
            //prendo  il chiamante al livello 3 (f(i) chiama InternalLog lo prendo a 1 e quella al 2)
            int frameIDX = 3; 
            // Frame 0 is this method, frame 1 InternalLog, frame 2 the public Log overload, and
            // frame 3 that overload's caller. Calling this from any other depth reports the wrong
            // method or throws when the stack is too shallow.
            MethodBase methodBase = st.GetFrames()[frameIDX].GetMethod();
            string moduleName = methodBase.Module.Name;
            string methodName = string.Format("{0}.{1}", methodBase.ReflectedType.FullName, methodBase.Name); 
            string parametersList = "";
            System.Reflection.ParameterInfo[] parameters = methodBase.GetParameters();
            foreach (System.Reflection.ParameterInfo param in parameters) {
                // This builds a comma-separated list of parameter names only, with no values: a
                // method taking a and b is shown as "(a,b)".
                parametersList += string.IsNullOrEmpty(parametersList) ? string.Empty : ",";
                parametersList += param.Name;
            }
            parametersList = "(" + parametersList + ")";

                //Scrivo i paramteri
                string lvlForLog = string.Empty;
                // Any value outside the enum leaves the letter empty, giving "[]" in the prefix.
                switch(lvl) {
                    case LOG_LEVEL.None: 
                        lvlForLog = "N"; 
                        break;

                    case LOG_LEVEL.Informational:
                        lvlForLog = "I";
                        break;

                    case LOG_LEVEL.Warning: 
                        lvlForLog = "W";
                        break;

                    case LOG_LEVEL.Error:
                        lvlForLog = "E";
                        break;

                    case LOG_LEVEL.Stop:
                        lvlForLog = "X";
                        break;
                }
                newMsg += string.Format("[{0}][{1}:{2}{3}] - {4}", lvlForLog, moduleName, methodName, parametersList, msg);
            
            return newMsg;
        }

        /// <summary>
        /// Verifica se sia attiva o no la maschera dei livelli di log (e quindi se sia necessario 
        /// o meno scartare/leggere il messaggio in base all'attuale configurazione. Ovviamente
        /// se forced è true si viene a forzare per impsoizione il flusso.
        /// </summary>
        /// <param name="desiredLevel">Livello da controllare.</param>
        /// <returns></returns>
        protected static bool LogLevelMaskMatch(LOG_LEVEL desiredLevel, bool force) {
            // The mask is indexed by level minus one, so its first character governs
            // Informational, the second Warning, and so on. With mask "1110", Informational,
            // Warning and Error pass and Stop is filtered. None gives index -1, which throws;
            // InternalLog only avoids this by testing lvl != None first. A mask shorter than the
            // highest level used also throws.
            return (force || '1' == _logLevelMask[((int) desiredLevel-1)]);
        }

        /// <summary>
        /// Effettua la scrittura nel file di log.
        /// </summary>
        /// <param name="force">Indica se forzare la scrizione nel file di log dalla maskera dei log.</param> 
        /// <param name="lvl">Livello del messaggio.</param>
        /// <param name="msg">Mesaggio da scrivere.</param>
        protected static bool InternalLog(LOG_LEVEL lvl, string msg, bool force) {
            bool result = false;

            // Order matters here: force short-circuits everything, and the None check must come
            // before LogLevelMaskMatch to avoid a negative index. Nothing is written while the
            // logger is disabled unless force is true.
            if ((force || (_enabled && lvl != LOG_LEVEL.None && LogLevelMaskMatch(lvl, force)))) {
                
                int i = 0;
                int retryCountLimit = _logWriteRetryCountLimit;
                int retryDelay = _logWriteRetryDelay;
                bool tryToWrite = true;
                // Each attempt reopens the file in append mode, so a write failure never truncates
                // it. With a limit of 3 and a delay of 500, a persistently failing write costs
                // about 1.5 seconds, and each failure is also copied to the event log.
                while (tryToWrite && i < retryCountLimit) {
                    i++;
                    TextWriter tw = null;
                    try {

                        tw = new StreamWriter(_fileName, true);

                        tw.WriteLine(AddPrefixToLogMsg(lvl, msg));
                        result = true;
                    } catch(IOException e) {
                        LastChanceLogging(msg + " (Non è stato possibile scrivere nel log applicativo (tentativo n." + i.ToString() + ") a causa del seguente errore di I/O: " + e.ToString() + ")");
                    } catch(Exception e) {
                        LastChanceLogging(msg + " (Non è stato possibile scrivere nel log applicativo (tentativo n." + i.ToString() + ") a causa del seguente errore: " + e.ToString() + ")");
                    } finally {
                        if (tw != null) {
                            try {
                                tw.Flush(); 
                                tw.Close();
                                // tryToWrite becomes false only after a successful write and a
                                // clean close, so a close failure causes the message to be written
                                // again on the next attempt.
                                if (result)
                                    tryToWrite = false;
                            } catch(Exception e) {
                                LastChanceLogging(msg + " (Non è stato possibile chiudere lo stream del log applicativo a causa del seguente errore: " + e.ToString() + ")");
                            }
                        }
                    }
                    if (!result)
                        Thread.Sleep(retryDelay);
                }
                
                // A retry limit of zero or less skips the loop entirely, so nothing is written and
                // this final notice is not raised either.
                if (!result && i == retryCountLimit) {
                    LastChanceLogging(msg + " (Non è stato possibile scrivere nel log applicativo dopo " + retryCountLimit.ToString() + 
                                      " tentativi, l'informazione non sarà memorizzata nel file di log)");
                }
            }
            else {
                //Il caso di operatività del log è verificato direttamente nel if di inizio, qui si testa one shot
                //quella un one-shot write.
                result = true;
            }                           

            // Stop ends the process even when the message was filtered, disabled or failed to
            // write. The dialog blocks until the user closes it, and exit code 1 follows.
            if (lvl == LOG_LEVEL.Stop) {
                System.Windows.Forms.MessageBox.Show(msg, "Errore critico", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                Environment.Exit(1);
            }
            return result;
        }
        
        /// <summary>
        /// Permette di scrivere una stringa con un livello custom. Non sono oggetto di verifiche i caratteri speciali di formattazione
        /// </summary>
        /// <param name="lvl">Livello del messaggio</param>
        /// <param name="data">Messaggio di testo.</param>
        /// <returns></returns>
        public static bool Log(LOG_LEVEL lvl, string data) {
            try {
                return InternalLog(lvl, data, false);
            }
            catch(Exception e) {
                LastChanceLogging(e.ToString());
            }
            return false;
        }

        /// <summary>
        /// Permette di scrivere un messaggio composto da un formato e dai suoi argomenti (String.Format).
        /// </summary>
        public static bool Log(LOG_LEVEL lvl, string format, params object[] args) {
            try {
                return InternalLog(lvl, string.Format(format, args), false);
            }
            catch(Exception e) {
                LastChanceLogging(e.ToString());
            }
            return false;
        }

        /// <summary>
        /// Permette di scrivere un int con un livello custom. Sono oggetto di verifiche le stringhe di formattazione...
        /// </summary>
        /// <param name="lvl">Livello del messaggio</param>
        /// <param name="data">Messaggio di testo.</param>
        /// <returns></returns>
        public static bool Log(LOG_LEVEL lvl, Int32 data) {
            try {
                return InternalLog(lvl, data.ToString(), false);
            }
            catch(Exception e) {
                LastChanceLogging(e.ToString());
            }
            return false;
        }

        /// <summary>
        /// Permette di scrivere una eccezione con un livello custom. Sono oggetto di verifiche le stringhe di formattazione...
        /// </summary>
        /// <param name="lvl">Livello del messaggio</param>
        /// <param name="data">Dato eccezione.</param>
        /// <returns></returns>
        public static bool Log(LOG_LEVEL lvl, Exception data) {
            try {
                return InternalLog(lvl, data.ToString(), false);
            }
            catch(Exception e) {
                LastChanceLogging(e.ToString());
            }
            return false;
        }

        /// <summary>
        /// Permette di scrivere un oggetto DateTime con un livello custom. 
        /// </summary>
        /// <param name="lvl">Livello del messaggio</param>
        /// <param name="data">Data e ora</param>
        /// <returns></returns>
        public static bool Log(LOG_LEVEL lvl, DateTime data) {
            try {
                // Uses the 12-hour "hh" without an AM/PM marker, so 09:00 and 21:00 print the
                // same.
                return InternalLog(lvl, data.ToString("dd/MM/yyyy hh:mm:ss"), false);
            }
            catch(Exception e) {
                LastChanceLogging(e.ToString());
            }
            return false;
        }
        #endregion Metodi accessori
    }
}
