/*
 * Finds forms in an assembly that take longer than a given time to show. Test walks each type's
 * base-type chain, and for each matching form it builds the form with its parameterless
 * constructor, times Show, and disposes it. It records the type's full name and elapsed time
 * whenever the limit is exceeded. ErrorMessage then lists those forms with their times in seconds.
 */
#region Using Directives

using System;
using System.Collections;
using System.Reflection;
using System.Windows.Forms;

using NUnit.Framework;

#endregion

namespace CYVETO.Framework.UnitTests
{
	public class FormLoadTester
	{
		private Hashtable slowForms = new Hashtable();
		private TimeSpan timeLimit;

		public string ErrorMessage
		{
			get
			{
				System.Text.StringBuilder builder = new System.Text.StringBuilder();
				if (slowForms.Keys.Count > 0)
				{
					builder.Append("Forms that took longer than ");
					builder.Append(timeLimit.TotalSeconds);
					builder.Append("s to load:");
					builder.Append(Environment.NewLine);
				}
				foreach (string tmp in slowForms.Keys)
				{
					builder.Append("Form Name: ");
					builder.Append(tmp);
					builder.Append("[");
					builder.Append(((TimeSpan)slowForms[tmp]).TotalSeconds);
					builder.Append(" s]");
					builder.Append(Environment.NewLine);
				}
				return builder.ToString();
			}
		}


		public bool Test(Assembly asm, TimeSpan timeLimit)
		{
			Form baseform = new Form();

			this.timeLimit = timeLimit;
			this.slowForms = new Hashtable();

			// loop through all types and check for the derivation from Form
			Type[] Types = asm.GetTypes();
			foreach (Type element in Types)
			{
				// Because the walk starts at element.BaseType, a class deriving directly from Form
				// is not matched; MyForm : BaseForm : Form is matched, because BaseForm's base is
				// Form.
				for (Type TestType = element.BaseType; TestType != null; TestType = TestType.BaseType)
				{
					// we are only looking for classes derived from a class that derives directly from System.Windows.Forms.Form
					if (TestType.BaseType == baseform.GetType())
					{
						// get the constructor for the class, and instatiate an instance of it
						ConstructorInfo FormConstructor = element.GetConstructor(Type.EmptyTypes);
						// a form that needs arguments, or an abstract one, can't be made here; it is skipped, as DataBindingTester does
						if (FormConstructor == null || element.IsAbstract)
							break;
						Form form = (Form)FormConstructor.Invoke(new object[0]);

						// Only the Show call is timed, at DateTime.Now resolution; construction is
						// excluded.
						DateTime Start = DateTime.Now;
						form.Show();
						DateTime End = DateTime.Now;
						form.Dispose();

						TimeSpan difference = End-Start;

						// if we have a slow load form, add it to the hashtable
						if (difference>timeLimit)
						{
							this.slowForms.Add(element.FullName, difference);
						}
						break;
					}
				}
			}

			// if we have any slow forms, report a failure
			if (this.slowForms.Count > 0)
				return false;

			return true;
		}
	}
}
