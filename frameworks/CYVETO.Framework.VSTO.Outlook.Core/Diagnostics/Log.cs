/*
 * A static logger that formats each entry and sends it to every object in Listeners. Debug, Info
 * and Error all go through DoLog, which builds the line and then hands it to WriteLine. DoLog puts
 * in front of the text the seconds since the previous entry and a padded level name, and after the
 * text it adds a caller tag and, off the main thread, a thread tag. WriteLine then drops entries
 * below Level. Level, Listeners, MainThread and lasttime are shared static state with no locking.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Diagnostics;
using System.Threading;

using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Core.Diagnostics
{
	public sealed class Log
	{
		/// <summary>
		/// Minimum level that is written. WriteLine compares with &gt;=, so this depends on the
		/// declared order of LogLevel.
		/// </summary>
		public static LogLevel Level = LogLevel.Debug;

		public static ArrayList Listeners = new ArrayList();

		/// <summary>
		/// Captured when the class is first initialized. Entries from any other thread get a thread
		/// tag.
		/// </summary>
		public static Thread MainThread = System.Threading.Thread.CurrentThread;

		/// <summary>
		/// Time of the previous entry. It is updated on every DoLog call, even for entries that
		/// Level later filters out.
		/// </summary>
		static DateTime lasttime = DateTime.Now;

		private Log() {}

		public static void Close()
		{
			Listeners.Clear();
		}

		public static void Debug()
		{
			DoLog(LogLevel.Debug, string.Empty);
		}

		public static void Debug(string text)
		{
			DoLog(LogLevel.Debug, text);
		}

		public static void Debug(string format, params object[] args)
		{
			DoLog(LogLevel.Debug, string.Format(format, args));
		}

		private static void DoLog(LogLevel level, string text)
		{
			// Skips two frames so the tag points past DoLog and the public Debug, Info or Error
			// overload.
			string caller = "[" + StackUtil.GetCaller(2) + "]";
			string threadname = ((Thread.CurrentThread != MainThread) ? GetThreadName() : "");

			if (text.Length > 0)
				text += " ";
			text += caller + threadname;
			TimeSpan span = DateTime.Now - lasttime;
			lasttime = DateTime.Now;
			string prelog = level.ToString() + ": ";
			// Pads the level prefix to seven characters, so "Info: " becomes " Info: " and lines
			// up with "Debug: " and "Error: ".
			prelog = prelog.PadLeft(7, ' ');
			// For example, an entry logged 1.5 seconds after the previous one starts with
			// "(01.50s) ".
			text = "(" + span.TotalSeconds.ToString("00.00") + "s) " + prelog + text;
			WriteLine(level, text);
		}

		public static void Error(string format, params object[] args)
		{
			DoLog(LogLevel.Error, string.Format(format, args));
		}

		public static void Error(string text)
		{
			DoLog(LogLevel.Error, text);
		}

		public static void Error(Exception e, string message)
		{
			DoLog(LogLevel.Error, "***** " + message + ": " + e.ToString());
		}

		private static string GetThreadName()
		{
			// The thread's hash code is the identifier, followed by the name if one is set and a
			// pool marker.
			string name = Thread.CurrentThread.GetHashCode().ToString();
			if (Thread.CurrentThread.Name != null)
				name = name + " " + Thread.CurrentThread.Name;
			if (Thread.CurrentThread.IsThreadPoolThread)
				name += " (pool)";
			return "<thread " + name + ">";
		}

		public static void Info(string text)
		{
			DoLog(LogLevel.Info, text);
		}

		public static void Info(string format, params object[] args)
		{
			DoLog(LogLevel.Info, string.Format(format, args));
		}

		private static void WriteLine(LogLevel level, string text)
		{
			text += Environment.NewLine;
			// Filtering happens only here, after the text has been fully built and lasttime has
			// been updated.
			if (level >= Level)
			foreach (ILogListener l in Listeners)
				l.Write(text);
		}
	}
}
