/*
 * Loads the GalreZa assembly and, recursively, every assembly it references, so a
 * reference that can't be resolved throws. The constructor clears the shared list of loaded names
 * and runs the walk once; NUnit then runs it again as a test.
 */
using System;
using System.Collections;
using NUnit.Framework;
using System.Reflection;

namespace UnitTest
{
	[TestFixture]
	public class DLLDependencyTest
	{
		/// <summary>
		/// Matched against exact full names, with version and key included; a listed reference is
		/// neither loaded nor walked.
		/// </summary>
		private static string[] m_IgnoreDLLs = 
			{						"Skybound.VisualStyles, Version=1.2.0.0, Culture=neutral, PublicKeyToken=f2d73a45b3e75a83",
										
										"nunit.framework, Version=2.2.0.0, Culture=neutral, PublicKeyToken=96d09a1eb7f44a77",
										"Microsoft.Office.Interop.Outlook, Version=10.0.4504.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35"};

		private static ArrayList m_IgnoreList = new ArrayList(m_IgnoreDLLs);
		private static ArrayList m_LoadedDLLs;

		public DLLDependencyTest()
		{
			m_LoadedDLLs = new ArrayList();
			TestLoadReferencedDLLs();
		}

		[Test]
		public void TestLoadReferencedDLLs()
		{
			Assembly asmMain = AppDomain.CurrentDomain.Load("GalreZa");
			LoadDLL(asmMain);
		}

		private static void LoadDLL(Assembly assembly)
		{
			AssemblyName[] asmNamesReferenced = assembly.GetReferencedAssemblies();
			foreach (AssemblyName asmNameReferenced in asmNamesReferenced)
			{
				if (m_IgnoreList.IndexOf(asmNameReferenced.FullName) > -1) continue;
				Assembly asmReferenced = Assembly.Load(asmNameReferenced);
				// Recursing only on names not yet seen stops cycles and shared references from
				// being walked twice.
				if (!m_LoadedDLLs.Contains(asmReferenced.FullName))
				{
					m_LoadedDLLs.Add(asmReferenced.FullName);
					LoadDLL(asmReferenced);
				}
			}
		}
	}

}
