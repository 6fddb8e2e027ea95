using System;

namespace CYVETO.Framework.WindowsUI.Threading
{
    /// <summary>
    /// A step of a worker: a message and how far it has come (0 to 100), or the exception that
    /// ended it.
    /// </summary>
    public class ProgressChangedEventArgs : EventArgs
    {
        public ProgressChangedEventArgs()
        {
        }

        public ProgressChangedEventArgs(string message, int percentage)
        {
            Message = message;
            Percentage = percentage;
        }

        public ProgressChangedEventArgs(Exception exception)
        {
            Exception = exception;
            Message = exception.Message;
        }

        public string Message { get; set; }

        public int Percentage { get; set; }

        public Exception Exception { get; set; }
    }
}
