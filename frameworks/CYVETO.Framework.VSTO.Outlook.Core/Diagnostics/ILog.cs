namespace CYVETO.Framework.VSTO.Outlook.Core.Diagnostics
{
    /// <summary>
    /// Enumeration of all log levels.
    /// </summary>
    public enum LogLevel
    {
        /// <summary>
        /// Debug level.  So many printouts.
        /// </summary>
        Debug = 0,

        /// <summary>
        /// Just useful informational data.
        /// </summary>
        Info,

        /// <summary>
        /// Only for critical or show-stopping errors.
        /// </summary>
        Error,

        /// <summary>
        /// No logging will occur.
        /// </summary>
        None
    }

    /// <summary>
    /// Interface for a log object.
    /// </summary>
    public interface ILogListener
    {
        /// <summary>
        /// Write a formatted message to the log.
        /// </summary>
        /// <param name="format">Format string.</param>
        /// <param name="args">Arguments used to format the string.</param>
        void Write(string format, params object[] args);

        /// <summary>
        /// Write a raw message to the log.
        /// </summary>
        /// <param name="text">Text to write.</param>
        void Write(string text);

        /// <summary>
        /// Close the log.
        /// </summary>
        void Close();
    }
}
