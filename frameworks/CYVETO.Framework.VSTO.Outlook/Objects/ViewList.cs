/*
 * Wraps Outlook views and a folder's collection of views. A View parses its XML definition once
 * when it is built and answers column queries from that parsed copy, while reading or writing XML,
 * Apply and Save go straight to Outlook. ViewList adds, removes, looks up and enumerates views,
 * wrapping each Outlook view it returns in a new View.
 */
using System;
using System.Collections;
using Microsoft.Office.Interop.Outlook;

namespace CYVETO.Framework.VSTO.Outlook.Objects
{
	public class View : COMObject
	{
		Microsoft.Office.Interop.Outlook.View olView;
		System.Xml.XmlDocument viewDef;

		public View(Microsoft.Office.Interop.Outlook.View olView)
			: base(olView)
		{
			this.olView = olView;
			this.viewDef = new System.Xml.XmlDocument();
			this.viewDef.LoadXml(this.olView.XML);
		}

		public string Name
		{
			get
			{
				return olView.Name;
			}
		}

		public string XML
		{
			get
			{
				return olView.XML;
			}
			set
			{
				olView.XML = value;
			}
		}

		public void Apply()
		{
			olView.Apply();
		}

		public void Save()
		{
			olView.Save();
		}

		public bool ContainsColumn(string colName)
		{
			// Searches the parsed copy for a column/name child of the root whose text equals
			// colName. XML assigned later through the XML property does not show up here until a
			// new View is made.
			System.Xml.XmlNodeList xnl = this.viewDef.DocumentElement.SelectNodes("column/name[.=" + XPathLiteral(colName) + "]");
			
			return (xnl.Count) > 0;
		}

		/// <summary>
		/// Chooses quoting so the name cannot end the XPath literal early. O'Brien is wrapped in
		/// double quotes, and a'b"c, which holds both kinds of quote, becomes concat('a', "'",
		/// 'b"c').
		/// </summary>
		private static string XPathLiteral(string value)
		{
			if (value == null || !value.Contains("'"))
				return "'" + value + "'";
			if (!value.Contains("\""))
				return "\"" + value + "\"";
			return "concat('" + value.Replace("'", "', \"'\", '") + "')";
		}


		public OlViewSaveOption SaveOption
        {
			get
			{
				return olView.SaveOption;
			}
        }
	}

	#region ViewList
	public class ViewList : COMObject, ICollection, IEnumerable
	{
		public ViewList(Microsoft.Office.Interop.Outlook.Views olViews)
			: base(olViews)
		{
		}

		public void CopyTo(Array array, int index)
		{
			foreach (View view in this)
				array.SetValue(view, index++);
		}
		public IEnumerator GetEnumerator()
		{
			return new Enumerator(this); //why not? ;)
		}
		public override string ToString()
		{
			return string.Format("ViewList({0} views)", this.Count);
		}

        public View Add(String name, OlViewType viewType, OlViewSaveOption saveOption)
        {
            return new View(olViews.Add(name, viewType, saveOption));
        }

		public void Remove(String name)
		{
			this.olViews.Remove(name);
		}

		public int Count
		{
			get
			{
				return olViews.Count;
			}
		}
		public bool IsSynchronized
		{
			get
			{
				return false;
			}
		}
		private Microsoft.Office.Interop.Outlook.Views olViews
		{
			get 
			{ 
				return (Microsoft.Office.Interop.Outlook.Views)comobj; 
			}
		}
		public Object SyncRoot
		{
			get
			{
				return olViews;
			}
		}
		public View this[string key]
		{
			get
			{
				object item = olViews[key];
				if (item == null)
				{
					return null;
				}
				return new View((Microsoft.Office.Interop.Outlook.View)item);
			}
		}
		#region Enumerator
		private class Enumerator : IEnumerator
		{
			int index = 0;
			object current;
			ViewList outer;
			public Enumerator(ViewList outer)
			{
				this.outer = outer;
				Reset();
			}
			/// <summary>
			/// Outlook collections start at 1, so the first call jumps to index 1 and later calls
			/// pre-increment. With Count 3 the calls return views 1, 2 and 3, and the fourth call
			/// stops because index 3 is not below Count.
			/// </summary>
			public bool MoveNext()
			{
				if (index >= outer.olViews.Count)
				{
					return false;
				}
				object item = null;
				if (current == null)
				{
					index = 1;
					item = outer.olViews[index];

				} else
				{
					item = outer.olViews[++index];
				}
				if (item == null)
				{
					return false;
				}
				current = new View((Microsoft.Office.Interop.Outlook.View)item);
				return true;
			}
			public void Reset()
			{
				index = 0;
				current = null;
			}
			public object Current
			{
				get
				{
					return current;
				}
            }
        }
        #endregion
    }
    #endregion
}
