/*
 * Walks an assembly's reference graph and reports referenced assemblies that cannot be loaded.
 * Test clears the results of any earlier run and then recurses through LoadReferencedAssembly.
 * That method records each loaded assembly's full name and tries to load every reference it has
 * not yet seen. A load that throws FileNotFoundException is recorded in a map from the missing
 * name to the assemblies that reference it, and MissingAssemblyNames and ErrorMessage read that
 * map afterwards.
 */
#region Using Directives

using System;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

#endregion

namespace CYVETO.Framework.UnitTests
{
	public class ReferencedAssemblyTester
	{
		#region Fields

		/// <summary>
		/// Keys are missing assembly full names; each value is an ArrayList of referencing assembly
		/// names, always created by AddMissingAssembly.
		/// </summary>
		private Hashtable missingAssemblyMapping = new Hashtable();
		private StringCollection loadedAssemblyNames = new StringCollection();
		private StringCollection ignoreAssemblyNames = new StringCollection();

		#endregion

		public ReferencedAssemblyTester()
		{
		}

		#region Properties

		public StringCollection LoadedAssemblyNames
		{
			get { return loadedAssemblyNames; }
		}

		public StringCollection IgnoreAssemblyNames
		{
			get { return ignoreAssemblyNames; }
		}

		public StringCollection MissingAssemblyNames
		{
			get
			{
				StringCollection names = new StringCollection();
				foreach(String key in missingAssemblyMapping.Keys)
				{
					names.Add(key);
				}
				return names;
			}
		}

		public String ErrorMessage
		{
			get
			{
				StringBuilder builder = new StringBuilder();

				if (missingAssemblyMapping.Keys.Count > 0)
				{
					builder.Append("Missing Referenced Assemblies:");
					builder.Append(Environment.NewLine);
				}

				foreach (String key in missingAssemblyMapping.Keys)
				{
					builder.Append("Missing Assembly: ");
					builder.Append(key);
					builder.Append(Environment.NewLine);
					ArrayList refAsms = missingAssemblyMapping[key] as ArrayList;
					if (refAsms == null)
						throw new Exception("Reference By Assembly Name Array is null");

					foreach (String refAssemblyName in refAsms)
					{
						builder.Append("  Referenced by: ");
						builder.Append(refAssemblyName);
						builder.Append(Environment.NewLine);
					}
				}
				return builder.ToString();
			}
		}

		#endregion

		#region Methods

		public bool Test(System.Reflection.Assembly asm)
		{
			loadedAssemblyNames.Clear();
			missingAssemblyMapping.Clear();

			LoadReferencedAssembly(asm);

			return (missingAssemblyMapping.Keys.Count == 0);
		}

		#endregion

		#region Private Methods

		private void LoadReferencedAssembly(Assembly asm)
		{
			// The name is recorded before the references are visited, so a reference cycle back to
			// this assembly stops here instead of recursing forever.
			loadedAssemblyNames.Add(asm.FullName);
            Console.WriteLine(asm.FullName + Environment.NewLine + asm.Location);

			AssemblyName[] asmNames = asm.GetReferencedAssemblies();
			foreach (AssemblyName asmName in asmNames)
			{
				if (loadedAssemblyNames.Contains(asmName.FullName) == false)
				{
					// A name already known to be missing is not loaded again; only the new
					// referrer is added, so if A and B both reference missing C, C lists A and B.
					if (missingAssemblyMapping.ContainsKey(asmName.FullName))
					{
						AddMissingAssembly(asmName.FullName, asm.FullName);
					}
					else
					{
						try
						{
							LoadReferencedAssembly(Assembly.Load(asmName));
						}
						catch(FileNotFoundException)
						{
							AddMissingAssembly(asmName.FullName, asm.FullName);
						}
					}
				}
			}
		}

        /// <summary>
        /// Ignored names never enter the map, so they never fail Test, and each later reference to
        /// them attempts Assembly.Load again.
        /// </summary>
        private void AddMissingAssembly(String missingAssemblyName, String referenceByAssemblyName)
        {
            // if the assembly is to be ignored, then return here
            if (this.ignoreAssemblyNames.Contains(missingAssemblyName))
                return;

            ArrayList refAsms = missingAssemblyMapping[missingAssemblyName] as ArrayList;
            if (refAsms == null)
            {
                refAsms = new ArrayList();
                missingAssemblyMapping[missingAssemblyName] = refAsms;
            }
            refAsms.Add(referenceByAssemblyName);
        }

        #endregion
    }
}
