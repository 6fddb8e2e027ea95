/*
 * Typed list of CommandBar objects built on CollectionBase. The public methods forward to List,
 * and CollectionBase runs the OnValidate, OnInsert, OnRemove and OnSet hooks before it changes its
 * inner list. A throw from any hook therefore cancels the change.
 */
namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	using System;
	using System.Collections;
	using CYVETO.Framework.VSTO.Outlook.Core.Exceptions;

	/// <summary>
	/// Collection used for CommandBars.
	/// </summary>
	public class CommandBarCollection : CollectionBase
	{
		/// <summary>
		/// Returns the index'th command bar
		/// </summary>
		public CommandBar this[int index]
		{
			get 
			{
				// An index outside 0 to Count-1 throws ArgumentOutOfRangeException from the
				// underlying list.
				return (CommandBar)List[index];
			}
			set 
			{
				List[index] = value;
			}
		}


		/// <summary>
		/// Add a CommandBar to the collection.
		/// </summary>
		/// <param name="value">The CommandBar.</param>
		/// <returns></returns>
		public int Add(CommandBar value)
		{
			// Returns the position of the new entry; CollectionBase runs OnValidate and then
			// OnInsert before storing it.
			return List.Add(value);
		}


		/// <summary>
		/// Check if collection contains a particular Value.
		/// </summary>
		/// <param name="value"></param>
		/// <returns></returns>
		public bool Contains(CommandBar value) 
		{
			return List.Contains(value);
		}


		/// <summary>
		/// Find the index of a CommandBar.
		/// </summary>
		/// <param name="value"></param>
		/// <returns></returns>
		public int IndexOf(CommandBar value) 
		{
			return List.IndexOf(value);
		}


		/// <summary>
		/// Insert a CommandBar.
		/// </summary>
		/// <param name="index"></param>
		/// <param name="value"></param>
		public void Insert(int index, CommandBar value) 
		{
			List.Insert(index, value);
		}


		/// <summary>
		/// Delete a CommandBar.
		/// </summary>
		/// <param name="value"></param>
		public void Remove(CommandBar value) 
		{
			List.Remove(value);
		}
		
		/// <summary>
		/// Run before an insert.
		/// </summary>
		/// <param name="index">The index to insert.</param>
		/// <param name="value">The object to insert.</param>
		protected override void OnInsert(int index, Object value)
		{
			// Null fails this test too, because null is not a CommandBar, so null entries can't be
			// added.
			if (!(value is CommandBar)) 
			{
				// Written as System.ArgumentException because the framework's Exceptions
				// namespace, imported above, has its own ArgumentException, and the short name
				// would be ambiguous.
				throw new System.ArgumentException("value must be of type CommandBar.", "value");
			}
		}
		

		/// <summary>
		/// Run before removing an item.
		/// </summary>
		/// <param name="index">The index.</param>
		/// <param name="value">The value to remove.</param>
		protected override void OnRemove(int index, Object value)
		{
			// Throws only when the value is an Office interop CommandBar; values of the
			// collection's own CommandBar type, and null, pass on to the removal.
			Microsoft.Office.Core.CommandBar commandBar = value as Microsoft.Office.Core.CommandBar;

			if (commandBar != null)
			{
				throw new System.ArgumentException("value must be of type CommandBar.", "value");
			}
		}
		

		/// <summary>
		/// Run before setting an item.
		/// </summary>
		/// <param name="index"></param>
		/// <param name="oldValue"></param>
		/// <param name="newValue"></param>
		protected override void OnSet(int index, Object oldValue, Object newValue)
		{
			if (!(newValue is CommandBar))
			{
				throw new System.ArgumentException("newValue must be of type CommandBar.", "newValue");
			}
		}
		

		/// <summary>
		/// Run on Validate.
		/// </summary>
		/// <param name="value"></param>
		protected override void OnValidate(Object value)
		{
			// Overriding without calling the base drops CollectionBase's own null check. The only
			// value refused here is an Office interop CommandBar, and it is refused for add,
			// insert, set and remove alike.
			Microsoft.Office.Core.CommandBar commandBar = value as Microsoft.Office.Core.CommandBar;

			if (commandBar != null)
			{
				throw new System.ArgumentException("value must be of type CommandBar.");
			}
		}

	}
}
