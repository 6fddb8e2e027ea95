/*
 * Framework exception for command bar control failures. As a CYVETOException it takes
 * DefaultHelpLink, and the second constructor keeps the underlying error as InnerException.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	using System;
	using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
	using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

	/// <summary>
	/// CommandBarControlException.
	/// </summary>
	public class CommandBarControlException : CYVETOException
	{
		public CommandBarControlException(string message)
			: base(message)
		{
		}

		public CommandBarControlException(string message, Exception innerException)
			: base(message, innerException)
		{
		}
	}
}
