namespace PlainLogger {

    public partial class PlainLogger {
        #region enum
        /// <summary>
        /// Livelli di log.
        /// </summary>
        public enum LOG_LEVEL {
            /// <summary>
            /// The numeric values are indexes into the LogMask_IWEX string, offset by one; None has
            /// no position and is never written.
            /// </summary>
            None = 0,
            Informational = 1,
            Warning = 2,
            Error = 3,
            Stop = 4,
            // The names the program's callers use, each on the mask position of its kind.
            INFO = Informational, DEBUG = Informational, TRACE = Informational, COMMON = Informational,
            DEBUG_ = Informational, LVL_INFO = Informational,
            WARN = Warning, WARNING_ = Warning,
            ERR = Error, ERRORE = Error, ERROR_ = Error, LVL_ERROR = Error
        }
        #endregion enum
    }
}
