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
            Stop = 4
        }
        #endregion enum
    }
}
