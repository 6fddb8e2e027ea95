/*
 * Holds a MAPI store through a Core.Objects.Store, and Dispose hands disposal on to that object.
 */
using System;
using MapiLib;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class Store : IDisposable
	{
		private Core.Objects.Store storeObj;

		public Store(MapiStore store)
		{
			storeObj = new Core.Objects.Store (store);
		}

		#region IDisposable Members

		public void Dispose()
		{
			storeObj.Dispose ();
		}

		#endregion
	}
}
