using System;
using System.Drawing;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;

namespace CYVETO.Framework.WindowsUI.Threading
{
    /// <summary>
    /// Runs a worker while showing its progress. ShowDialog shows the form and runs the worker on
    /// the form's own thread once the form is on screen (workers talk to Outlook and show message
    /// boxes, so they stay on the UI thread); each progress step updates the form and lets it take
    /// clicks, so Cancel reaches the worker. When the worker ends, the form closes: OK when it
    /// finished, Cancel when it was cancelled (WorkerCancelledException), Abort when it failed. A
    /// worker's exception, thrown from Run or reported through ProgressChanged, is rethrown from
    /// ShowDialog when AllowBubbleExceptions is set, and otherwise shown in an error box.
    /// </summary>
    public class ProgressForm : Form
    {
        private readonly IProgressWorker worker;
        private readonly Label lblMessage = new Label();
        private readonly ProgressBar progressBar = new ProgressBar();
        private readonly Button btnCancel = new Button();
        private Exception workerException;
        private bool cancelled;
        private bool running;

        public ProgressForm(IProgressWorker worker, bool cancelEnabled, bool allowBubbleExceptions)
        {
            this.worker = worker;
            AllowBubbleExceptions = allowBubbleExceptions;

            Text = string.IsNullOrEmpty(worker.Description) ? "Please wait..." : worker.Description;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 110);

            lblMessage.SetBounds(12, 12, 336, 20);
            progressBar.SetBounds(12, 38, 336, 20);
            btnCancel.SetBounds(273, 72, 75, 25);
            btnCancel.Text = "Cancel";
            btnCancel.Enabled = cancelEnabled;
            btnCancel.Click += delegate { CancelWorker(); };
            Controls.AddRange(new Control[] { lblMessage, progressBar, btnCancel });
        }

        public bool AllowBubbleExceptions { get; set; }

        public bool CancelEnabled
        {
            get { return btnCancel.Enabled; }
            set { btnCancel.Enabled = value; }
        }

        public new DialogResult ShowDialog(IWin32Window owner)
        {
            workerException = null;
            cancelled = false;
            DialogResult result = base.ShowDialog(owner);
            if (workerException != null)
            {
                if (AllowBubbleExceptions)
                {
                    ExceptionDispatchInfo.Capture(workerException).Throw();
                }
                MessageBox.Show(owner, workerException.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return result;
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            DialogResult result = DialogResult.OK;
            worker.ProgressChanged += Worker_ProgressChanged;
            running = true;
            try
            {
                worker.Run();
                if (workerException != null)
                {
                    result = DialogResult.Abort;
                }
                else if (cancelled)
                {
                    result = DialogResult.Cancel;
                }
            }
            catch (WorkerCancelledException)
            {
                result = DialogResult.Cancel;
            }
            catch (Exception ex)
            {
                workerException = ex;
                result = DialogResult.Abort;
            }
            finally
            {
                running = false;
                worker.ProgressChanged -= Worker_ProgressChanged;
            }
            if (!IsDisposed)
            {
                DialogResult = result;
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            // The form stays while the worker runs; closing it by hand asks the worker to stop,
            // and the form closes when it has.
            if (running)
            {
                e.Cancel = true;
                if (e.CloseReason == CloseReason.UserClosing)
                {
                    CancelWorker();
                }
            }
            base.OnFormClosing(e);
        }

        private void CancelWorker()
        {
            if (running && !cancelled && btnCancel.Enabled)
            {
                cancelled = true;
                btnCancel.Enabled = false;
                lblMessage.Text = "Cancelling...";
                worker.Cancel();
            }
        }

        private void Worker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.Exception != null && workerException == null)
            {
                workerException = e.Exception;
            }
            if (IsDisposed)
            {
                return;
            }
            if (!cancelled && e.Message != null)
            {
                lblMessage.Text = e.Message;
            }
            progressBar.Value = Math.Max(progressBar.Minimum, Math.Min(progressBar.Maximum, e.Percentage));
            Application.DoEvents();
        }
    }
}
