/*
 * Wraps a COM runtime-callable wrapper and gives subclasses late-bound property and method access
 * by name. It also counts how many wrappers share each RCW, so Marshal.ReleaseComObject runs only
 * when the last one is disposed. Every instance is added to AllCOMObjects on construction and
 * removed in Dispose(true), while RCWTable holds one use count per underlying COM object. At
 * shutdown DisposeAll disposes what is left, fully releases the RCWs parked in PendingDeadList,
 * and forces a garbage collection. The static collections are shared across threads and are locked
 * through their SyncRoot.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Collections;
using System.Text;

using CYVETO.Framework.VSTO.Outlook.Core.Diagnostics;

namespace CYVETO.Framework.VSTO.Outlook.Core
{
	/// <summary>
	/// This object will release the underlying COM object when it is finalized
	/// or disposed.
	/// </summary>
	public class COMObject : IDisposable
	{
		/// <summary>
		/// Related to debugging, this is the object passed to the ctor.
		/// </summary>
		public string DebugInfo = "no debug info";
		
		/// <summary>
		/// Related to debugging, this is the number of stack frames
		/// added to the DebugInfo that's captured when the object is created.
		/// </summary>
		public static int DebugStackCount = 7;

		/// <summary>
		/// If the ObjectCount is equal to this number plus
		/// the ObjectCount as of the last report, then the
		/// report count is updated.
		/// </summary>
		const int ReportUseDelta = 10;

		/// <summary>
		/// Every Prop and Method helper reads through this getter, so any access after Dispose
		/// throws PropertyException instead of calling into COM.
		/// </summary>
		protected object comobj
		{
			get
			{
				if (_comobj == null)
					throw new CYVETO.Framework.VSTO.Outlook.Core.Exceptions.PropertyException("object not initialized or was disposed");
				return _comobj;
			}
		}

		private object _comobj;

		private static bool fDebugCOMObjects = false;
		private static bool fLoadedConfig = false;
		
		/// <summary>
		/// Debug: an ArrayList that holds a reference to every open COMObject
		/// </summary>
		private static ArrayList AllCOMObjects = new ArrayList(64);

		/// <summary>
		/// Debug: a Hashtable of how many times the RCW for each COM object
		/// has been used.
		/// </summary>
		private static Hashtable RCWTable = new Hashtable(64);

		/// <summary>
		/// Debug: when debugging COM DIsposition, this keeps a reference
		/// to all objects that would presumably be disposed,
		/// so that we can try and leave Outlook running cleanly.
		/// 
		/// In other words, if we forget to release a COM object, we need to
		/// release it when unloading so that Outlook can shutdown.  But then
		/// it never really gets released in this run.
		/// 
		/// </summary>
		private static ArrayList PendingDeadList = new ArrayList();

		/// <summary>
		/// Indicator of how many times ObjectCount was called since
		/// the last the count was reported on.
		/// </summary>
		private static int LastReportUseCount = 0;

		/// <summary>
		/// Records DebugStackCount frames of caller text from StackUtil as the DebugInfo shown by
		/// ToString and GetDump.
		/// </summary>
		protected COMObject(object o)
			: this(o, StackUtil.GetFrames(1, DebugStackCount))
		{
		}

		protected COMObject(object o, string DebugInfo)
		{
			if (o == null)
				throw new CYVETO.Framework.VSTO.Outlook.Core.Exceptions.ArgumentException("ctor requires non-null object for o");
			// Plain .NET objects standing in for Outlook (no COM under Mono) are wrapped and
			// counted like RCWs; only the release skips them.
			_comobj = o;
			this.DebugInfo = DebugInfo;
			// Counts this wrapper against its RCW. A second wrapper around the same RCW raises the
			// count from 1 to 2.
			AdjustRCWTable(o, +1);
			
			lock (AllCOMObjects.SyncRoot)
			{
				AllCOMObjects.Add(this);
			}

			// Only moves the report threshold. For example, with LastReportUseCount at 20 it moves
			// to 30 once 30 wrappers are open.
			if (DebugCOMObjects && COMCount >= LastReportUseCount + ReportUseDelta)
			{
				LastReportUseCount = COMCount;
			}
		}

		protected bool BoolProp(string property)
		{
			return BoolProp(property, false);
		}

		protected bool BoolProp(string property, bool Default)
		{
			return (bool)Prop(property, (object)Default);
		}

		protected DateTime DateTimeProp(string property)
		{
			return DateTimeProp(property, DateTime.MinValue);
		}

		/// <summary>
		/// Default is boxed and bound to Prop(string, object), so a failed read or a null result
		/// returns Default.
		/// </summary>
		protected DateTime DateTimeProp(string property, DateTime Default)
		{
			return (DateTime)Prop(property, Default);
		}

		public void Dispose()
		{
			// Locks on the instance, as the finalizer does, so the two disposal paths do not run
			// at the same time on one object.
			lock (this)
			{
				Dispose(true);
				GC.SuppressFinalize(this);
			}
		}

		protected virtual void Dispose(bool disposing)
		{
			if (_comobj != null)
			{
				if (disposing)
				{
					lock (AllCOMObjects.SyncRoot)
					{
						bool found = false;
						// Searches by reference identity so that a subclass overriding Equals
						// cannot remove some other wrapper.
						for (int i = 0; i < AllCOMObjects.Count; i++)
						{
							object o2 = AllCOMObjects[i];
							if (object.ReferenceEquals(o2, this))
							{
								AllCOMObjects.RemoveAt(i);
								found = true;
								break;
							}
						}
						if (!found)
							Debug.Write("error: AllCOMObjects missing entry for " + DebugInfo);
					}
				}

				// Only the wrapper that brings the use count to zero releases the RCW. With two
				// wrappers on one RCW, the first Dispose takes the count from 2 to 1 and releases
				// nothing; the second takes it from 1 to 0 and calls ReleaseComObject.
				if (AdjustRCWTable(_comobj, -1))
				{
					// if we're bringing it to 0, release it
					int refs = ReleaseComObject(_comobj);
					// ReleaseComObject returns the RCW's remaining reference count. A positive
					// value means other references remain, so the object is kept for DisposeAll.
					if (refs > 0)
					{
						Log.Debug("warning: RCW use count at cleanup is {0}: {1}", refs, DebugInfo);

						// save a reference to the object so it never
						// really gets released (which would mess with our
						// Outlook.exe process and Marshaling)
						// -- see DisposeAll() for how we release these
						lock (PendingDeadList.SyncRoot)
							PendingDeadList.Add(_comobj);
					}
					else if (refs < 0)
					{
						Log.Error("Object overdisposed!");
					}
				}

				// Clearing _comobj makes later access throw and sends a second Dispose call to the
				// else branch.
				_comobj = null;
				DebugInfo = null;
			}
			else
			{
				Debug.WriteLine("object already disposed");
			}
		}

		protected object Method(string property)
		{
			object[] args = new object[0];
			return Method(property, args);
		}

		protected object Method(string property, object arg)
		{
			return Method(property, new object[] { arg });
		}

		protected object Method(string property, object[] args)
		{
			BindingFlags bflags = BindingFlags.Static | BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod;
			// InvokeMember on the runtime COM type makes a late-bound call, passing args as the
			// method's parameters.
			return comobj.GetType().InvokeMember(property, bflags, null, comobj, args);
		}

		/// <summary>
		/// Only TargetInvocationException is caught, which is the wrapper around failures from the
		/// invoked member. When throwexception is false the result is null, so callers cannot tell
		/// a failed read from a property whose value is null.
		/// </summary>
		protected object Prop(string property, bool throwexception)
		{
			try
			{
				BindingFlags bflags = BindingFlags.Public | BindingFlags.Instance | BindingFlags.GetProperty;
				return comobj.GetType().InvokeMember(property, bflags, null, comobj, new object[0]);
			}
			catch (TargetInvocationException e)
			{
				Log.Debug("Exception property {0} = {1}", property, e.InnerException);
				if (throwexception)
				{
					// This is an exact type comparison, so subclasses of COMException are rethrown
					// unchanged by the else branch.
					if (e.InnerException.GetType() == typeof(System.Runtime.InteropServices.COMException))
					{
						System.Runtime.InteropServices.COMException inner = (System.Runtime.InteropServices.COMException)e.InnerException;
						throw CYVETO.Framework.VSTO.Outlook.Core.Exceptions.COMException.GetException("Could not get property \"" + property + "\"", inner);
					}
					else
					{
						throw e.InnerException;
					}
				}
				return null;
			}
			catch (MissingMemberException)
			{
				// A managed object without the property reads like a failed COM read.
				if (throwexception)
					throw;
				return null;
			}
		}

		protected object Prop(string property)
		{
			return Prop(property, false);
		}

		protected object Prop(string property, object Default)
		{
			object ret = Prop(property);
			if (ret != null)
				return ret;
			return Default;
		}

		protected string StringProp(string property, string Default)
		{
			return (string)Prop(property, Default);
		}

		protected string StringProp(string property, bool throwexception)
		{
			// Values that are not strings become null through "as". That counts as a failure only
			// when throwexception is true.
			string ret = Prop(property, throwexception) as string;
			if (throwexception && ret == null)
				throw new CYVETO.Framework.VSTO.Outlook.Core.Exceptions.PropertyException("property isn't a string: " + property);
			return ret;
		}

		protected string StringProp(string property)
		{
			// Missing or failed string properties come back as an empty string, not null.
			return StringProp(property, string.Empty);
		}

		/// <summary>
		/// Marshal.ReleaseComObject for COM objects only; a managed object has no RCW to release
		/// (and ReleaseComObject would throw on it, fatally inside a finalizer).
		/// </summary>
		public static int ReleaseComObject(object o)
		{
			return Marshal.IsComObject(o) ? Marshal.ReleaseComObject(o) : 0;
		}

		#region Destructor

		/// <summary>
		/// The finalizer passes false, so it skips the AllCOMObjects bookkeeping and only adjusts
		/// the count and releases the RCW.
		/// </summary>
		~COMObject()
		{
			lock (this)
			{
				Dispose(false);
			}
		}

		#endregion Destructor

		#region ToString

		public override string ToString()
		{
			return string.Format("COMObject({0})", DebugInfo);
		}

		#endregion ToString

		#region Static Members

		#region COM DEBUGGING

		#region COMCount
		/// <summary>
		/// The number of open COM objects we have right now.
		/// </summary>
		public static int COMCount
		{
			// Counts wrapper instances, not distinct RCWs; RCWTable.Count gives the number of
			// distinct RCWs.
			get { return AllCOMObjects.Count; }
		}

		#endregion COMCount

		#region AdjustRCWTable

		/// <summary>
		/// Tells us how many times we've found each RCW key.  This is helpful
		/// for tracking down those critical dispid:80010108 errors, and also
		/// for finding RCW's we released more than once.
		/// </summary>
		/// <param name="key">The RCW (COM) object being used</param>
		/// <param name="delta">
		/// +1 if the object is getting used more, -1 if getting used less
		/// </param>
		/// <returns>
		/// True if the delta caused the RCW use count to go to zero.  That
		/// means you should release the COM object.
		/// </returns>
		private static bool AdjustRCWTable(object key, int delta)
		{
			if (Math.Abs(delta) != 1)
				throw new CYVETO.Framework.VSTO.Outlook.Core.Exceptions.ArgumentException("delta", delta, "delta must be +1 or -1 only");
			
			bool ret = false;
			
			lock (RCWTable.SyncRoot)
			{
				// The Hashtable indexer returns null for a missing key, and that null marks an RCW
				// never seen before.
				object o = RCWTable[key];
				int refcount;
				if (o == null)
				{
					if (delta < 0)
					{
						Log.Error("decreasing use count of non-existent object {0} -- ignoring", key.ToString());
						return ret;
					}

					// The first use stores 1 and returns false, because nothing needs releasing
					// yet.
					RCWTable.Add(key, 1);
					return ret;
				}
				else
					refcount = (int)o + delta;
				// For example, a stored count of 3 with delta -1 becomes 2 and is kept. A stored
				// count of 1 reaches 0, the key is removed, and true is returned.
				if (refcount > 0)
				{
					RCWTable[key] = ((int)o + delta);
				}
				else
				{
					if (refcount == 0)
					{
						RCWTable.Remove(key);
						ret = true;
					}
					else
						Debug.WriteLine("use count negative");
					return ret;
						
				}
			} // lock
			return ret;
		}

		#endregion AdjustRCWTable

		#region DisposeAll

		/// <summary>
		/// For quitting -- makes sure all our Objects have been disposed.
		/// </summary>
		public static void DisposeAll()
		{
			try
			{
				Log.Debug("Forcibly disposing {0} COMObjects", COMCount);
				// Each Dispose removes its own entry, so index 0 always holds the next wrapper. An
				// exception leaves the loop through the outer catch.
				while (AllCOMObjects.Count > 0)
				{
					// since Dispose removes from the collection, the index should
					// always remain 0
					COMObject com = (COMObject)AllCOMObjects[0];
					try
					{
						Log.Debug("Forcibly disposing " + com.ToString());
					}
					catch
					{
					}
					com.Dispose();
				}

				AllCOMObjects.Clear();
				lock (PendingDeadList.SyncRoot)
				{
				foreach (object o in PendingDeadList)
				{
					try
					{
						Log.Debug("Forcibly disposing undead " + o.ToString());
					}
					catch
					{
					}
					// Releases repeatedly until the count reaches zero, dropping every reference
					// this process holds on the parked object.
					while (ReleaseComObject(o) > 0)
					{
						// keep releasing until the count goes to 0
					}
				}
				PendingDeadList.Clear();
				}
						// Forces a collection after all explicit releases.
						GC.Collect();
			}
			catch (Exception e)
			{
				// Failures are logged and swallowed so shutdown continues. Any wrappers not yet
				// reached stay registered.
				Log.Debug("Caught exception in disposeall: {0}", e.ToString());
			}
		}
		#endregion

		#region GetDump

		/// <summary>
		/// Gets a string that contains every object we've created.
		/// </summary>
		public static string GetDump()
		{
			StringBuilder debug = new StringBuilder(256);
			// Both counts are read before the lock is taken, so they can differ from the rows
			// listed below.
			debug.AppendFormat("COMObject AllCOMObjects Count={0}, RCWTable Count={1}",
				AllCOMObjects.Count, RCWTable.Count);
			debug.Append(Environment.NewLine);

			int i = 0;
			lock (AllCOMObjects.SyncRoot)
			{
				foreach (COMObject com in AllCOMObjects)
				{
					i++;
					// Reads _comobj directly to avoid the throwing property. A wrapper whose RCW
					// has no table entry shows "**MISSING**".
					object o = RCWTable[com._comobj];
					string debugInfo = com.DebugInfo;
					debug.AppendFormat("  {0:#0}: rcw={1} stack:  {2}",
						i,
						(o != null ? ((int)o).ToString() : "**MISSING**"),
						debugInfo);
					debug.Append(Environment.NewLine);
				}
			}
			return debug.ToString();
		}
		#endregion GetDump

		private static void LoadConfig()
		{
			fLoadedConfig = true;
		}

		/// <summary>
		/// True to track down what objects aren't being released and save their call stack,
		/// as those stacks are easily reported.
		/// </summary>
		private static bool DebugCOMObjects
		{
			// The first read runs LoadConfig; later reads return the cached flag.
			get
			{
				if (!fLoadedConfig)
					LoadConfig();
				return fDebugCOMObjects;
			}
		}
		#endregion COM DEBUGGING

		#endregion Static Members
	}
}
