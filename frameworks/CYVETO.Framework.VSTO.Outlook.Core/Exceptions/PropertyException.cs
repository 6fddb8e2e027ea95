/*
 * Framework exception with only a message constructor, so it never carries an inner exception.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.Exceptions
{
	/// <summary>
	/// Constructor to mark exceptions with object types.
	/// </summary>
	public class PropertyException : CYVETOException
	{
		public PropertyException(string msg)
			: base(msg)
		{
		}
	}
}
