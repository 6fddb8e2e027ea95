using System;

namespace CYVETO.Framework.WindowsUI.Threading
{
    /// <summary>
    /// Thrown by a worker that stops because it was cancelled.
    /// </summary>
    public class WorkerCancelledException : ApplicationException
    {
        public WorkerCancelledException()
            : base("The operation was cancelled.")
        {
        }
    }
}
