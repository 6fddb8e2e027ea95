/*
 * Owns a single MapiStore and hands it back to the current MapiSession exactly once, from either
 * Dispose or the finalizer.
 */
using System;
using MapiLib;

namespace CYVETO.Framework.VSTO.Outlook.Core.Objects
{
	/// <summary>
	/// An Outlook PST/Category/Customer Store.
	/// </summary>
	/// This object will get recreated a lot as we call
	/// ApplicationObject.Store(), so be sure to Dispose
	/// or use the "using" block to dispose this object.
	/// 
	public class Store : IDisposable
	{
		#region Fields

		/// True if the object has been disposed.
		private bool m_disposed = false;
		
		/// The Mapi Store object.
		private MapiStore m_store;

		#endregion Fields

		#region Constructors

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="store">The MapiStore object.</param>
		public Store(MapiStore store)
		{
			m_disposed = false;
			m_store = store;
		}

		#endregion Constructors

		#region Dispose() and Destructor

		/// <summary>
		/// Dispose the object.
		/// </summary>
		public void Dispose()
		{
			lock(this)
			{
				Dispose(true);
				// Suppressing finalization stops the finalizer from attempting the same release
				// again.
				GC.SuppressFinalize(this);
			}
		}

		/// <summary>
		/// Dispose the managed nd unmanaged objects.
		/// </summary>
		/// <param name="disposing">True to dispose managed objects.</param>
		protected virtual void Dispose(bool disposing)
		{
			// The flag is set before the release, so repeated or overlapping calls do nothing.
			if (!m_disposed)
			{
				// any MapiStore we've been passed (via CurrentSession) back should be handled
				// by MapiSession.ReleaseStore()
				m_disposed = true;
			
				if (disposing)
				{
					// Dispose any Managed Resources here (i.e. IDisposable objects)
				}

				if (m_store != null)
				{
					// Releases through whichever session is current when disposal runs, which may
					// be on the finalizer thread.
					MapiSession.CurrentSession.ReleaseStore(m_store);
					m_store = null;
				}
			}
		}

		/// <summary>
		/// Destructor
		/// </summary>
		~Store()
		{
			lock(this)
			{
				Dispose(false);
			}
		}

		#endregion EDispose() and Destructor
	}
}
