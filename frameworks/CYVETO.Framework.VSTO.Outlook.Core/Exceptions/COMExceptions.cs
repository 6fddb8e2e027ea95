/*
 * Subclasses of the framework COMException that COMException.GetException chooses between, so one
 * catch of that base type handles them all. Callers can also catch a single case, such as
 * StoreException, which NameSpace.GetStoreFromId throws directly around a MapiException.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Exceptions
{
	using System;
	using System.Security.Permissions;

	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class OperationAbortedException : COMException
	{
		public OperationAbortedException(string msg, Exception inner)
			: base(msg, inner)
		{
		}
	}


	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class MessageNotFoundException : COMException
	{
		public MessageNotFoundException(string msg, Exception inner)
			: base(msg, inner)
		{
		}
	}


	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class StoreException : COMException
	{
		public StoreException(string msg, Exception inner)
			: base(msg, inner)
		{
		}
	}

	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class SecurityException : COMException
	{
		public SecurityException(string msg, Exception inner)
			: base(msg, inner)
		{
		}
	}

	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class NetworkException : COMException
	{
		public NetworkException(string msg, Exception inner)
			: base(msg, inner)
		{
		}
	}

}
