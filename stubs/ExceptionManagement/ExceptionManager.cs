/*
 * Stand-in for the Exception Management Application Block (Microsoft.ApplicationBlocks.
 * ExceptionManagement) as the product configures it: Publish writes each exception, with the
 * application's name and version, to ExceptionLog.txt in <application data>\<ApplicationName>
 * (the user's application data); the two handlers publish what no code caught, and the UI-thread
 * one also tells the user.
 */
using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace Microsoft.ApplicationBlocks.ExceptionManagement
{
    public static class ExceptionManager
    {
        private static readonly object LogLock = new object();

        public static string ApplicationName = string.Empty;
        public static string ApplicationVersion = string.Empty;
        public static string ApplicationCYVETOProductsLink = string.Empty;
        public static string ApplicationDescription = string.Empty;

        public static string LogFile
        {
            get
            {
                string folder = string.IsNullOrEmpty(ApplicationName) ? "ExceptionManagement" : ApplicationName;
                foreach (char c in Path.GetInvalidFileNameChars())
                {
                    folder = folder.Replace(c, '_');
                }
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                    folder, "ExceptionLog.txt");
            }
        }

        /// <summary>
        /// Publish here reads no configuration and appends to LogFile, whereas the block's
        /// ExceptionManager hands each exception to the publishers its configuration names, by
        /// default the Windows event log.
        /// </summary>
        public static void Publish(Exception exception)
        {
            StringBuilder entry = new StringBuilder();
            entry.AppendLine(new string('-', 72));
            entry.AppendLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "  " + ApplicationName + " " + ApplicationVersion);
            entry.AppendLine(Environment.MachineName + "\\" + Environment.UserName);
            entry.AppendLine(exception == null ? "(no exception)" : exception.ToString());
            lock (LogLock)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(LogFile));
                File.AppendAllText(LogFile, entry.ToString());
            }
        }

        public static void ThreadExceptionHandler(object sender, ThreadExceptionEventArgs e)
        {
            Publish(e.Exception);
            MessageBox.Show("An unexpected error occurred and has been recorded." + Environment.NewLine +
                            Environment.NewLine + e.Exception.Message + Environment.NewLine + Environment.NewLine +
                            ApplicationCYVETOProductsLink,
                            (ApplicationName + " " + ApplicationVersion).Trim(), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public static void UnhandledExceptionHandler(object sender, UnhandledExceptionEventArgs e)
        {
            Publish(e.ExceptionObject as Exception);
        }
    }
}
