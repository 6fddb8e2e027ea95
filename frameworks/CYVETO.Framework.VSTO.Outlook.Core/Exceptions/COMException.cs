/*
 * Turns a COM error into a typed framework exception. GetException returns the new exception
 * rather than throwing it, leaving the throw to the caller.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Exceptions
{
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Summary description for COMException.
	/// </summary>
	public class COMException : CYVETOException
	{
		public COMException(string msg, Exception inner)
			: base(msg, inner)
		{
		}

		public static COMException GetException(string msg, System.Runtime.InteropServices.COMException inner)
		{
			// ErrorCode is a signed int; casting it to uint lets it match hexadecimal case labels
			// above 0x7FFFFFFF.
			switch ((uint)inner.ErrorCode)
			{
				case 0x80004004: // operation aborted
					return new OperationAbortedException(msg, inner);
			}

			// Only the low 16 bits are compared, so facility and severity are ignored. For
			// example, 0x80070005 gives 5 and becomes SecurityException, and 0x8004010F gives 271
			// and becomes MessageNotFoundException.
			switch (((uint)inner.ErrorCode & 0x0000ffff))
			{
				case 5:	// ERROR_ACCESS_DENIED
					return new SecurityException(msg, inner);

				case 271:	// MAPI_E_NOT_FOUND
					return new MessageNotFoundException(msg, inner);

				case 273:
				case 281:
					return new StoreException(msg, inner);

				case 277:	// MAPI_E_NETWORK_ERROR
				case 278:	// MAPI_E_DISK_ERROR
				case 285:
					return new NetworkException(msg, inner);

				default:
					return new COMException(msg, inner);
			}
		}
	}
}
