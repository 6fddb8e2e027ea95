/*
 * Framework argument error, separate from System.ArgumentException and derived from
 * CYVETOException so it takes the default help link. The three-argument constructor also keeps
 * the argument's name and value.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Exceptions
{
	using System;

	/// <summary>
	/// Constructor for an invalid argument exception.
	/// </summary>
	public class ArgumentException : CYVETOException
	{
		private object argument;
		private string argumentName;

		public ArgumentException(string msg)
			: base(msg)
		{
		}

		public ArgumentException(string argumentName, object argument, string msg)
			: base(msg)
		{
			this.argumentName = argumentName;
			this.argument = argument;
		}
	}
}
