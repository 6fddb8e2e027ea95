/*
 * A type-checked list of this library's CommandBarControl wrappers, built on CollectionBase. The
 * typed members cast values or pass them through to the inner List. The CollectionBase hooks
 * reject unsuitable values before the list changes.
 */
using System;
using System.Collections;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
    /// <summary />
	public class CommandBarControlCollection : CollectionBase
	{
        /// <summary />
		public CommandBarControl this[int index]
		{
			get
			{
				// The cast holds because OnInsert and OnSet admit only CommandBarControl values.
				return (CommandBarControl) this.List[index];
			}
			set
			{
				List[index] = value;
			}
		}

		/// <summary />
		public int Add(CommandBarControl value)
		{
			return List.Add(value);
		}

		/// <summary />
		public bool Contains(CommandBarControl value)
		{
			return List.Contains(value);
		}

		/// <summary />
		public int IndexOf(CommandBarControl value)
		{
			return List.IndexOf(value);
		}

		/// <summary />
		public void Insert(int index, CommandBarControl value)
		{
			List.Insert(index, value);
		}

		/// <summary />
		public void Remove(CommandBarControl value)
		{
			List.Remove(value);
		}

		/// <summary />
		protected override void OnInsert(int index, Object value)
		{
			// Both Add and Insert reach this hook. A value that is not this library's
			// CommandBarControl, null included, throws ArgumentException before it is stored.
			if (! (value is CommandBarControl) )
				throw new ArgumentException("value must be of type CommandBarControl.", "value");
		}

		/// <summary />
		protected override void OnRemove(int index, Object value)
		{
			if (value as Microsoft.Office.Core.CommandBarControl != null)
				throw new ArgumentException("value must be of type CommandBarControl.", "value");
		}

		/// <summary />
		protected override void OnSet(int index, Object oldValue, Object newValue)
		{
			// Applies the same check to indexer assignment, testing only the incoming value.
			if (!(newValue is CommandBarControl))
				throw new ArgumentException("newValue must be of type CommandBarControl.", "newValue");
		}

		/// <summary />
		protected override void OnValidate(Object value)
		{
			if (value as Microsoft.Office.Core.CommandBarControl != null)
				throw new ArgumentException("value must be of type CommandBarControl.");
		}
	}
}
