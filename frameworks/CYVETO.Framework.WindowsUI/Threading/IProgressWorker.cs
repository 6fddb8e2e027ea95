namespace CYVETO.Framework.WindowsUI.Threading
{
    /// <summary>
    /// A piece of work that a ProgressForm runs: Run does it, reporting through ProgressChanged
    /// (an exception it reports there, or throws, goes to the form's caller); Cancel asks it to
    /// stop, which it does by throwing WorkerCancelledException.
    /// </summary>
    public interface IProgressWorker
    {
        event ProgressChangedEventHandler ProgressChanged;

        string Description { get; }

        bool Run();

        void Cancel();

        void Reset();
    }

    public delegate void ProgressChangedEventHandler(object sender, ProgressChangedEventArgs e);
}
