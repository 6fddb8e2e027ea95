using System;
using System.ComponentModel;
using System.IO;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using System.Xml;

namespace CYVETO.Framework.WindowsUI
{
    /// <summary>
    /// Shows whether a newer version of the product can be downloaded. Once the control is shown it
    /// asks the version web service at ProductWebServiceURL (HTTP GET
    /// <c>{url}/GetLatestVersion?productDownloadID={id}</c>, answering a string with the latest
    /// version) on a worker thread, and compares the answer with ComAddinVersion. When nothing
    /// answers, or the answer is not a version, the status reads "unknown".
    /// </summary>
    public class VersionStatus : Label
    {
        public enum prodType
        {
            Free
        }

        private const int TimeoutMilliseconds = 10000;

        public VersionStatus()
        {
            Text = "Version status: checking...";
        }

        [DefaultValue("")]
        public string ProductDownloadID { get; set; } = string.Empty;

        public prodType ProductType { get; set; }

        [DefaultValue("")]
        public string ProductWebServiceURL { get; set; } = string.Empty;

        [DefaultValue("")]
        public string ComAddinVersion { get; set; } = string.Empty;

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (!DesignMode)
            {
                ThreadPool.QueueUserWorkItem(delegate { ShowStatus(AskStatus()); });
            }
        }

        private string AskStatus()
        {
            try
            {
                Version latest = GetLatestVersion();
                Version current = new Version(ComAddinVersion);
                if (latest.CompareTo(current) > 0)
                {
                    return "Version " + latest + " is available";
                }
                return "Version " + current + " is up to date";
            }
            catch (Exception ex) when (ex is WebException || ex is IOException || ex is XmlException ||
                                       ex is UriFormatException || ex is FormatException ||
                                       ex is ArgumentException || ex is OverflowException ||
                                       ex is NotSupportedException || ex is InvalidOperationException)
            {
                return "Version status: unknown";
            }
        }

        private Version GetLatestVersion()
        {
            string url = ProductWebServiceURL.TrimEnd('/') + "/GetLatestVersion?productDownloadID=" +
                         Uri.EscapeDataString(ProductDownloadID ?? string.Empty);
            HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
            request.Timeout = TimeoutMilliseconds;
            request.ReadWriteTimeout = TimeoutMilliseconds;
            using (WebResponse response = request.GetResponse())
            using (Stream stream = response.GetResponseStream())
            {
                XmlDocument answer = new XmlDocument();
                answer.XmlResolver = null;
                answer.Load(stream);
                return new Version(answer.DocumentElement.InnerText.Trim());
            }
        }

        private void ShowStatus(string status)
        {
            try
            {
                if (!IsDisposed && IsHandleCreated)
                {
                    BeginInvoke(new MethodInvoker(delegate { Text = status; }));
                }
            }
            catch (InvalidOperationException)
            {
                // The control went away while the service was asked.
            }
        }
    }
}
