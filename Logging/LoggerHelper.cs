using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Transactions;
using Microsoft.Practices.EnterpriseLibrary.Logging;

namespace Logging
{
    public class LoggerHelper : IDisposable
    {
        /// <summary>
        /// Categories are written as enum names, so General becomes the text "General".
        /// </summary>
        private string DEFAULTCATEGORY = Category.General.ToString();
        private const string DEFAULTMESSAGE = "";
        /// <summary>
        /// The default priority is -1; callers that need a real priority use a constructor that
        /// takes one.
        /// </summary>
        private const Int32 DEFAULTPRIORITY = -1;
        private const Int32 DEFAULTEVENTID = 1;
        private const TraceEventType DEFAULTSEVERITY = TraceEventType.Information;
        private const string DEFAULTTITLE = "";

        // Track whether Dispose has been called.
        private bool disposed = false;

        // This object holds the log information for later use
        private LogEntry logEntry;

        #region PropertySets
        public string Message { get; set; }
        public string Title { get; set; }
        public List<Category> Categories { get; set; }
        #endregion PropertySets

        #region Constructors

        /// <summary>
        /// This chains to the message constructor with an empty message, so Message must be set
        /// before writing to log anything useful.
        /// </summary>
        public LoggerHelper()
            : this(DEFAULTMESSAGE)
        {
            //Defensive programming should be used to ensure the message is set elsewhere
        }

        /// <summary>
        /// Create a LogEntry with the Message parameter set
        /// <para>Message</para>
        /// </summary>
        /// <param name="message"></param>
        public LoggerHelper(string message)
        {
            logEntry = new LogEntry();
            logEntry.Message = message;
            logEntry.Categories.Add(DEFAULTCATEGORY);
            logEntry.Priority = DEFAULTPRIORITY;
            logEntry.EventId = DEFAULTEVENTID;
            logEntry.Severity = DEFAULTSEVERITY;
            logEntry.Title = DEFAULTTITLE;
            // Only this constructor converts the timestamp to local time; the other constructors
            // leave the timestamp as LogEntry created it.
            logEntry.TimeStamp = logEntry.TimeStamp.ToLocalTime();
            this.Message = message;
        }

        /// <summary>
        /// Create a LogEntry with the Message and Title parameters.
        /// <para>Message and Title</para>
        /// </summary>
        /// <param name="message"></param>
        public LoggerHelper(string message, string title)
        {
            logEntry = new LogEntry();
            logEntry.Message = message;
            logEntry.Categories.Add(DEFAULTCATEGORY);
            logEntry.Priority = DEFAULTPRIORITY;
            logEntry.EventId = DEFAULTEVENTID;
            logEntry.Severity = DEFAULTSEVERITY;
            logEntry.Title = title;

            this.Message = message;
            this.Title = title;
        }

        public LoggerHelper(string message, string title, List<Category> categories)
        {
            logEntry = new LogEntry();
            logEntry.Message = message;
            // With a null or empty list, no category is added and the Categories property stays
            // null, unlike the other constructors, which always add at least one category.
            if (categories != null && categories.Count > 0)
            {
                foreach (Category category in categories)
                {
                    logEntry.Categories.Add(category.ToString());
                }
                // The caller's list is stored by reference, so later edits to it change this
                // property, but they never reach the entry, whose categories were copied as
                // strings above.
                this.Categories = categories; // default to input values
            }
            logEntry.Priority = DEFAULTPRIORITY;
            logEntry.EventId = DEFAULTEVENTID;
            logEntry.Severity = DEFAULTSEVERITY;
            logEntry.Title = title;

            this.Message = message;
            this.Title = title; 
        }

        /// <summary>
        /// Create a LogEntry and expose all the properties
        /// <para>Message, Category, Priority, EventId, Severity, Title, Properties</para>
        /// </summary>
        /// <param name="message"></param>
        /// <param name="category"></param>
        /// <param name="priority"></param>
        /// <param name="eventId"></param>
        /// <param name="severity"></param>
        /// <param name="title"></param>
        /// <param name="properties"></param>
        public LoggerHelper(string message, Category category, int priority, int eventId, TraceEventType severity, string title, IDictionary<string, object> properties)
        {
            logEntry = new LogEntry();
            logEntry.Message = message;
            logEntry.Categories.Add(category.ToString());
            logEntry.Priority = priority;
            logEntry.EventId = eventId;
            logEntry.Severity = severity;
            logEntry.Title = title;
            // The dictionary is assigned directly, so the caller and the entry share it.
            logEntry.ExtendedProperties = properties;

            this.Message = message;
            this.Title = title;
            // A new one-item list mirrors the single category so the property matches what was
            // added to the entry.
            this.Categories = new List<Category>();
            this.Categories.Add(category);
        }

        public LoggerHelper(string message, List<Category> categories, int priority, int eventId, TraceEventType severity, string title, IDictionary<string, object> properties)
        {
            logEntry = new LogEntry();
            logEntry.Message = message;
            // Same rule as the three-argument constructor: a null or empty list leaves the entry
            // with no category and the Categories property null.
            if (categories != null && categories.Count > 0)
            {
                foreach (Category category in categories)
                {
                    logEntry.Categories.Add(category.ToString());
                }
                this.Categories = categories;
            }
            logEntry.Priority = priority;
            logEntry.EventId = eventId;
            logEntry.Severity = severity;
            logEntry.Title = title;
            logEntry.ExtendedProperties = properties;

            this.Message = message;
            this.Title = title;
        }
        #endregion Constructors


        #region Methods

        public void WriteLog()
        {
            // Message and Title are copied from the properties on every write, so changes made
            // after construction reach the entry. A null Title here replaces the empty default set
            // by the one-argument constructor.
            logEntry.Message = this.Message;
            logEntry.Title = this.Title;
            //Defensive programming should be used to ensure the logEntry properties are set beforehand because this one takes care of the rest
            using (TransactionScope transScope = new TransactionScope(TransactionScopeOption.RequiresNew))
            {
                try
                {
                    // Any exception is swallowed below, so a failed write never reaches the
                    // caller; Complete is then skipped and the scope rolls back on dispose.
                    Logger.Write(logEntry);
                    transScope.Complete();
                }
                catch
                {
                    //Default policy is to not send notifications of failed logging
                }
            }
        }

        /// <summary>
        /// The Write methods all change only the severity before calling WriteLog; they use the
        /// entry after Dispose has set it to null, so they must not be called after disposal.
        /// </summary>
        public void WriteError()
        {
            // The severity set here stays on the entry, so a later plain WriteLog call reuses the
            // last severity rather than the default.
            logEntry.Severity = TraceEventType.Error;
            this.WriteLog();
        }

        public void WriteInformation()
        {
            logEntry.Severity = TraceEventType.Information;
            this.WriteLog();
        }

        public void WriteWarning()
        {
            logEntry.Severity = TraceEventType.Warning;
            this.WriteLog();
        }

        public void WriteVerboseInfo()
        {
            logEntry.Severity = TraceEventType.Verbose;
            this.WriteLog();
        }

        #region Dispose Pattern related
        /// <summary>
        /// Implement IDisposable.
        /// Do not make this method virtual.
        /// A derived class should not be able to override this method.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // This object will be cleaned up by the Dispose method.
            // Therefore, you should call GC.SupressFinalize to
            // take this object off the finalization queue
            // and prevent finalization code for this object
            // from executing a second time.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// If disposing equals true, the method has been called directly
        /// or indirectly by a user's code and managed resources are released.
        /// </summary>
        /// <param name="disposing"></param>
        private void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called.
            if (!this.disposed)
            {
                // If disposing equals true, dispose managed resources.
                if (disposing)
                {
                    // Dispose managed resources.
                    // Nulling these managed resources for good practice as they are not directly used by the class
                    if (logEntry != null)
                    {
                        // After this, every Write method hits the null entry.
                        logEntry = null;
                    }
                }
            }
            // This is set even when disposing is false, so any later call does no cleanup.
            disposed = true;
        }
        #endregion Dispose Pattern related

        #endregion Methods
    }
}

namespace Logging
{
    /// <summary>
    /// Category should be called where the code is used and not creating a new enum in the Logging assembly
    /// </summary>
    public enum Category : short
    {
        /// <summary>
        /// Non differentiated General category
        /// </summary>
        General = 0,//short can only hold a max value of 32767 so leave some space
        /// <summary>
        /// Non differentiated Debug category
        /// </summary>
        Debug = 1,
        /// <summary>
        /// Non differentiated trace level category
        /// </summary>
        Trace = 2,
        /// <summary>
        /// Non differentiated troubleshooting level category
        /// </summary>
        Troubleshooting = 3,
    }
}
