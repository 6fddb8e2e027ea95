/*
 * Adapts a MapiLib attachment to IAttachment by forwarding each property to it without caching.
 * The constructor can read the body once in advance, controlled by the static PrefetchBodies flag.
 */
using MapiLib;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	public class MAPIAttachment : IAttachment
	{
		#region Fields

		private MapiAttachment m_attachment = null;
		/// <summary>
		/// Static, so it affects every instance constructed while it is set. It is read only at
		/// construction time.
		/// </summary>
		public static bool PrefetchBodies = false; 
		
		#endregion Fields

		#region IAttachment Members

		public string Body
		{
			get{ return m_attachment.Body; }
		}

		public string DisplayName
		{
			get{ return m_attachment.Name; }
		}

		public string Extension
		{
			get{ return m_attachment.Extension; }
		}

		public string FileName
		{
			get{ return m_attachment.Filename; }
		}
		#endregion

		#region Constructor

		public MAPIAttachment(MapiLib.MapiAttachment attachment)
		{
			m_attachment = attachment;
			PreFetchText();
		}
		#endregion Constructor

		/// <summary>
		/// This is used to speed up export, because Outlook retrieves props
		/// from the server one at a time, and we often need to retrieve
		/// them all at different times.
		/// </summary>
		public void PreFetchText()
		{
			try
			{
				// the point of this function is to force additional
				// accesses to the COM layer (and thus use remoting)
				if (PrefetchBodies)
				{
					// The value is thrown away because the read itself is the purpose. Any failure
					// is swallowed so construction never fails here.
					string str = m_attachment.Body;
				}
			}
			catch
			{
				// ignore errors here
			}
		}
	}
}
