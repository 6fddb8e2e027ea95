/*
 * Gathers thin command bar classes that add only constructors over their core bases, plus two
 * exceptions built on CYVETOException. CommandBarException is what CYVETOCommandBar.Attach
 * throws when a bar is already attached. Both exceptions can be built with a message alone or with
 * a message and an inner exception.
 */
using System;
using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

namespace CYVETO.Framework.VSTO.Outlook.AddIns
{
	//
	// Standard Classes
	//
	#region CommandBarCollection
	public class CommandBarCollection
	{
		public CommandBarCollection()
		{
		}
	}
	#endregion

	#region CommandBarCombo
	public class CommandBarCombo : Core.AddIns.CommandBarCombo
	{
		public CommandBarCombo()
		{
		}
	}
	#endregion

	#region CommandBarControl
	/// <summary>
	/// Abstract with a protected constructor, so only subclasses can be created.
	/// </summary>
	public abstract class CommandBarControl : Core.AddIns.CommandBarControl
	{
		protected CommandBarControl()
		{}
	}
	#endregion

	#region CommandBarControlCollection
	public class CommandBarControlCollection : Core.AddIns.CommandBarControlCollection
	{
		public CommandBarControlCollection()
		{
		}

	}
	#endregion

	//
	// Custom Exceptions
	//
	#region CommandBarControlException
	public class CommandBarControlException : CYVETOException
	{
		// Constructor
		public CommandBarControlException(string message):base(message)
		{}

		public CommandBarControlException(string message, Exception innerException):base(message, innerException)
		{}
	}
	#endregion

	#region CommandBarException
	public class CommandBarException : CYVETOException
	{
		// Constructor
		public CommandBarException(string message):base(message)
		{}

		public CommandBarException(string message, Exception innerException):base(message, innerException)
		{}
	}
	#endregion
}
