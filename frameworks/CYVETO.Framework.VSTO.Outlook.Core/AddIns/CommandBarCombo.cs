/*
 * Wraps an Office combo box and keeps its text, width and item list in fields, so they can be set
 * before the control is attached. While attached, Text and Width are read from the Office control,
 * and every change is written both to the fields and to the control. Changes made on the Office
 * side raise the Changed event through OnChange.
 */
using System;
using System.Collections;
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Core.AddIns
{
	public class CommandBarCombo : CommandBarControl
	{
		private string m_Text;
		private ArrayList m_Items;		// of type System.String
		private int m_Width;
		private bool disposed;

		public event System.EventHandler Changed;

		protected Microsoft.Office.Core.CommandBarComboBox Combo
		{
			get
			{
				return (Microsoft.Office.Core.CommandBarComboBox) msoControl;
			}
		}
		public string Text
		{
			get
			{
				return IsAttached ? Combo.Text : m_Text;
			}
			set
			{
				m_Text = value;
				if (IsAttached)
				{
					Combo.Text = value;
				}
			}
		}
		public int Width
		{
			get
			{
				return IsAttached ? Combo.Width : m_Width;
			}
			set
			{
				m_Width = value;
				if (IsAttached)
				{
					Combo.Width = value;
				}
			}
		}
		public CommandBarCombo()
		{
			m_Text = "";
			m_Width = 200;
			m_Items = new ArrayList();
			disposed = false;
			Type = Microsoft.Office.Core.MsoControlType.msoControlComboBox;
		}

		public CommandBarCombo(string caption)
			: base(caption)
		{
			m_Text = "";
			m_Width = 200;
			m_Items = new ArrayList();
			disposed = false;
			Type = Microsoft.Office.Core.MsoControlType.msoControlComboBox;
		}

		/// <summary>
		/// Positions are 1-based, as in the Office control: index 1 inserts at the front, and
		/// ArrayList.Insert throws for an index above count plus one. Text longer than 64
		/// characters keeps only its first 64.
		/// </summary>
		public void AddItem(string text, int index)
		{
			if (index < 1)
			{
				throw new System.ArgumentOutOfRangeException("index", index, "index must be 1..count");
			}
			if (text.Length > 64)
			{
				text = text.Substring(0, 64);
			}
			m_Items.Insert(index-1, text);
			if (IsAttached)
			{
				Combo.AddItem(text, index);
			}
		}

		public void Clear()
		{
			m_Items.Clear();
			if (IsAttached)
			{
				Combo.Clear();
			}
		}

		/// <summary>
		/// Gives the new Office combo box the items, text and width set so far, and listens for
		/// its changes.
		/// </summary>
		protected override void OnCreated()
		{
			base.OnCreated();
			for (int i = 0; i < m_Items.Count; i++)
				Combo.AddItem((string)m_Items[i], i + 1);
			Combo.Text = m_Text;
			Combo.Width = m_Width;
			Combo.Change += Combo_Change;
		}

		private void Combo_Change(Microsoft.Office.Core.CommandBarComboBox Ctrl)
		{
			OnChange();
		}

		public void RemoveItem(int index)
		{
			if (index < 1 || index > m_Items.Count)
			{
				throw new ArgumentOutOfRangeException("index", index, "index must be 1..count");
			}
			// Converts the 1-based index to the list's 0-based position, while the Office control
			// receives the original index.
			m_Items.RemoveAt(index-1);
			if (IsAttached)
			{
				Combo.RemoveItem(index);
			}
		}

		protected virtual void OnChange()
		{
			if (Changed != null)
				Changed(this, System.EventArgs.Empty);
		}
	}
}
