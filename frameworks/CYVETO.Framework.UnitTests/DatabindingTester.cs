/*
 * Checks the data bindings of Windows Forms. It creates every Form subclass that has a
 * parameterless constructor and walks its control tree, checking that each bound property exists
 * on the control. A DataSet, DataView or DataTable source must have the named table and column,
 * and any other source must have the named property. Errors go to the inherited error writer, and
 * AssertTest turns a failure into an NUnit failure with that text.
 */
using System;
using System.Data;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Linq;
using System.Windows.Forms;
using NUnit.Framework;

namespace CYVETO.Framework.UnitTests
{
	public class DataBindingTester : BaseTester
	{		
		public DataBindingTester()
		{
		}

		/// <summary>
		/// Fails the test with every collected error message when any form has an invalid binding.
		/// </summary>
		public void AssertTest(Assembly asm)
		{
			if (!Test(asm))
			{
				Assert.Fail("Invalid DataBinding found." + Environment.NewLine
					+ ErrorMessage);
			}
		}

		public bool Test(Assembly asm)
		{
			return Test(asm.GetTypes());
		}

		/// <summary>
		/// Returns true only if every form could be created and validated. It keeps checking after
		/// a failure, so one run reports all errors.
		/// </summary>
		public bool Test(Type[] types)
		{
			Type formBaseType = typeof(Form);
			 
			ClearError();
			bool result = true;

			foreach (Type type in types)
			{
				if (type.IsSubclassOf(formBaseType))
				{
					// Forms without a parameterless constructor, and abstract forms, are skipped and
					// count as passing.
					ConstructorInfo ci = type.GetConstructor(Type.EmptyTypes);
					if (ci != null && !type.IsAbstract)
					{
						try 
						{
							//Instantiate the form
							Form form = (Form)ci.Invoke(null);

							using (StringWriter errorWriter = new StringWriter())
							{
								Trace.Write("Validate Bindings on Form: ");
								Trace.Write(type.FullName);
								if (ValidateControl(form))
								{
									Trace.WriteLine(" ... Passed.");
								}
								else
								{
									result = false;
									Trace.WriteLine(" ... Failed.");
								}
							}
							form.Dispose();
						}
						catch (TargetInvocationException)
						{
							result = false;
							ErrorWriter.WriteLine("Cannot instantiate {0}", type.FullName);
							Trace.WriteLine(" ... Failed.");
						}
					}
				}
			}

			return result;
		}

		/// <summary>
		/// Checks the control's own bindings and then recurses into child controls. It does not
		/// stop early, so every invalid binding is recorded.
		/// </summary>
		protected bool ValidateControl(Control c)
		{
			bool valid = true;

			foreach (Binding binding in c.DataBindings)
			{
				if (!ValidateBinding(binding))
					valid = false;
			}
			
			foreach (Control childControl in c.Controls)
			{
				if (!ValidateControl(childControl))
					valid = false;
			}

			return valid;
		}

		protected bool ValidateBinding(Binding b)
		{
			// Unbound sources count as valid because there is nothing to check.
			if (b.DataSource == null)
				return true;

			Type controlType = b.Control.GetType();
			PropertyInfo pi = controlType.GetProperty(b.PropertyName);
			if (pi == null)
			{
				ErrorWriter.WriteLine("Invalid Binding {0}.{1}: Property does not exists.",
					b.Control.Name,
					b.PropertyName);

				return false;
			}

			// Table-style sources are checked through their columns, and everything else through
			// reflection on the source object.
			if (b.DataSource is DataSet
				|| b.DataSource is DataView
				|| b.DataSource is DataTable)
				return ValidateDataBinding(b);
			else
				return ValidateObjectBinding(b);
		}

		protected bool ValidateDataBinding(Binding b)
		{
			DataTable table = null;

			if (b.DataSource is DataSet)
			{
				DataSet ds = (DataSet)b.DataSource;
				// For a DataSet, the data member's path is the table name; for example,
				// "Orders.Total" gives table "Orders" and field "Total".
				string tableName = b.BindingMemberInfo.BindingPath;

				if (ds.Tables.Contains(tableName))
				{
					table = ds.Tables[tableName];
				}
				else
				{
					ErrorWriter.WriteLine("Invalid Binding {0}.{1}: Table {2} does not exists.",
						b.Control.Name,
						b.PropertyName,
						tableName);

					return false;
				}
			}
			else if (b.DataSource is DataView)
			{
				table = ((DataView)b.DataSource).Table;
			}
			else if (b.DataSource is DataTable)
			{
				table = (DataTable)b.DataSource;
			}
			else
			{
				throw new ArgumentException("Binding.DataSource is not of type DataSet, DataView or DataTable.", "b");
			}

			if (table != null)
			{
				// The column lookup by name returns null when the column is absent, which is the
				// case reported here.
				DataColumn col = table.Columns[b.BindingMemberInfo.BindingField];
				if (col == null)
				{
					ErrorWriter.WriteLine("Invalid Binding {0}.{1}: Column {2} does not exists in table {3}.",
						b.Control.Name,
						b.PropertyName,
						b.BindingMemberInfo.BindingField,
						table.TableName);

					return false;
				}
			}

			return true;
		}		

		protected bool ValidateObjectBinding(Binding b)
		{
			Object obj = b.DataSource;

			//If DataSource is an IList, use its first item for inspection.
			IList iList = obj as IList;
			// For a list source, only the first item's type is inspected, so an empty list passes
			// unchecked.
			if (iList != null)
			{
				//If the list is empty, there's nothing to check
				if (iList.Count == 0)
					return true;
				
				obj = iList[0];

				// Row views expose their fields as table columns, not as properties.
				DataRowView rowView = obj as DataRowView;
				if (rowView != null && rowView.Row.Table.Columns.Contains(b.BindingMemberInfo.BindingField))
					return true;
			}

			Type t = obj.GetType();
			PropertyInfo pi = t.GetProperty(b.BindingMemberInfo.BindingField);
			if (pi == null)
			{
				ErrorWriter.WriteLine("Invalid Binding {0}.{1}: Property {2} does not exists on data source of type {3}.",
					b.Control.Name,
					b.PropertyName,
					b.BindingMemberInfo.BindingField,
					t.Name);

				return false;
			}

			return true;
		}
	}
}
