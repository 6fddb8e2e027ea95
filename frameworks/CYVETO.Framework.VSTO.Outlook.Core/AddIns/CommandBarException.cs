/*
 * Framework exception for command bar failures. As a CYVETOException it takes DefaultHelpLink,
 * and the second constructor keeps the underlying error as InnerException.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	using System;
	using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;
	using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

	/// <summary>
	/// CommandBarException
	/// </summary>
	public class CommandBarException : CYVETOException
	{
		public CommandBarException(string message)
			: base(message)
		{
		}

		public CommandBarException(string message, Exception innerException)
			: base(message, innerException)
		{
		}
	}
}
