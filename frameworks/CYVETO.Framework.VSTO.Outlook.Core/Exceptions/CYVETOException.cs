/*
 * Common base for the framework's exceptions. Both constructors copy the static DefaultHelpLink
 * into HelpLink when it is set, so one assignment at startup labels every framework exception
 * created afterwards.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Exceptions
{
	using System;
	using System.Security.Permissions;

	/// <summary>
	/// Base class for all exceptions in the framework.
	/// </summary>
	public class CYVETOException : ApplicationException
	{
        /// <summary>
        /// Default URL to be appended to all exceptions thrown by the sub-classes.
        /// </summary>
        static public string DefaultHelpLink = null;

		/// <summary>
		/// Constructs the base exception object with a meaningful message.
		/// </summary>
		/// <param name="msg">The message detailing the cause of the exception.</param>
		public CYVETOException(string msg)
			: base(msg)
		{
            // Read at construction time, so changing DefaultHelpLink later does not alter
            // exceptions that already exist, and a null link leaves HelpLink as the base class set
            // it.
            if (DefaultHelpLink != null)
            {
                this.HelpLink = DefaultHelpLink;
            }
		}

		/// <summary>
		/// Constructs the base exception object with a meaningful message and a pointer to
		/// an inner exception that was caught.
		/// </summary>
		/// <param name="msg">The message detailing the cause of the exception.</param>
		/// <param name="inner">The inner exception that was caught.</param>
		public CYVETOException(string msg, Exception inner)
			: base(msg, inner)
		{
            if (DefaultHelpLink != null)
            {
                this.HelpLink = DefaultHelpLink;
            }
		}
	}
}
