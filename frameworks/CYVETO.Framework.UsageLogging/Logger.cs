using System;
using System.Configuration;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace CYVETO.Framework.UsageLogging
{
    /// <summary>
    /// Sends rows of product usage to the usage store. The store is the file named by the
    /// application setting "UsageLoggingStore" (appSettings of the program's .config), or, when
    /// that is not set, CYVETO\UsageLog.xml in the user's application data. The rows are added to
    /// the table kept there (an XML DataTable with its schema).
    /// </summary>
    public class Logger
    {
        public const string StoreSetting = "UsageLoggingStore";

        private static readonly object StoreLock = new object();
        private readonly DataTable rows;

        public Logger(DataTable rows)
        {
            // A copy, so the caller may go on with its table while the rows are sent.
            this.rows = rows.Copy();
        }

        public static string StorePath
        {
            get
            {
                string configured = ConfigurationManager.AppSettings[StoreSetting];
                if (!string.IsNullOrEmpty(configured))
                {
                    return configured;
                }
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                    "CYVETO", "UsageLog.xml");
            }
        }

        /// <summary>
        /// Sends the rows on a pool thread and returns at once. A failure to reach the store is
        /// traced and otherwise ignored: usage logging never disturbs the product.
        /// </summary>
        public void LogAsync()
        {
            ThreadPool.QueueUserWorkItem(delegate
            {
                try
                {
                    Log();
                }
                catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException ||
                                           ex is System.Xml.XmlException || ex is DataException ||
                                           ex is ConfigurationException || ex is InvalidOperationException)
                {
                    Trace.WriteLine("Usage logging failed: " + ex.Message);
                }
            });
        }

        private void Log()
        {
            string path = StorePath;
            lock (StoreLock)
            {
                DataTable store = rows.Clone();
                if (File.Exists(path))
                {
                    store.ReadXml(path);
                }
                foreach (DataRow row in rows.Rows)
                {
                    store.ImportRow(row);
                }
                string folder = Path.GetDirectoryName(Path.GetFullPath(path));
                Directory.CreateDirectory(folder);
                store.WriteXml(path, XmlWriteMode.WriteSchema);
            }
        }
    }
}
