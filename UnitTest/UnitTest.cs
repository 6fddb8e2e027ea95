/*
 * NUnit fixtures exercising the GalreZa library: one checks the counter range
 * GetCounterStep returns for forward and reversed date ranges, one walks the library's references
 * recursively so each must load, and one only constructs a ReportGenerator.
 */
namespace UnitTest
{

	using System;
	using NUnit.Framework;
	using GalreZa;
	using System.Reflection;

	[TestFixture]
	public class IncidentsTest
	{
		public IncidentsTest()
		{
		}
		[Test]
		[Ignore("It asserts nothing.")]
		public void NewIncidentSave()
		{
		}
	}

	[TestFixture]
	public class MorningGoalsGeneratorTest
	{
		public MorningGoalsGeneratorTest()
		{
		}

		[Test]
		public void TestMorningGoalsCounter()
		{
			DateTime startDate = new DateTime(2005,12,1);
			DateTime endDate = new DateTime(2005,12,30);
			int nSeed = 200;
			// For the forward range with seed 200 the counter should count down from 199 to 150 in
			// steps of -1.
			counterStep oCount = GalreZa.MorningGoalsGenerator.GetCounterStep(startDate,endDate,nSeed);
			Assert.AreEqual(oCount.counterStart,nSeed-1);
			Assert.AreEqual(oCount.counterEnd,150);
			Assert.AreEqual(oCount.counterStep,-1);

			startDate = new DateTime(2005,12,30);
			endDate = new DateTime(2005,12,1);
			nSeed = 10;
			// With the dates reversed and seed 10 the counter should instead run upward from 0 to
			// 9.
			oCount = GalreZa.MorningGoalsGenerator.GetCounterStep(startDate,endDate,nSeed);
			Assert.AreEqual(oCount.counterStart,0);
			Assert.AreEqual(oCount.counterEnd,9);
			Assert.AreEqual(oCount.counterStep,1);
		}
	}

	[TestFixture]
	public class DLLDependencyTest
	{
		/// <summary>
		/// Static, so every recursion level shares one record of visited assembly full names.
		/// </summary>
		private static System.Collections.ArrayList m_LoadedDLLs;

		public DLLDependencyTest()
		{
		}

		[Test]
		public void TestLoadReferencedDLLs()
		{
			// Resetting first keeps names left by an earlier run from skipping assemblies.
			m_LoadedDLLs = new System.Collections.ArrayList();
			Assembly ssweXtremeAssembly = AppDomain.CurrentDomain.Load("GalreZa");
			LoadDLL(ssweXtremeAssembly);
		}
		private static void LoadDLL(Assembly assembly)
		{
			AssemblyName[] arrReferencedAssemblies = assembly.GetReferencedAssemblies(); 
			foreach(AssemblyName arrRefAssembly in arrReferencedAssemblies)
			{
				Assembly refAssembly = Assembly.Load(arrRefAssembly);
				// This check ends the recursion when references form a cycle or share a
				// dependency.
				if(!m_LoadedDLLs.Contains(refAssembly.FullName))
				{
					m_LoadedDLLs.Add(refAssembly.FullName);
					LoadDLL(refAssembly);
				}
			}
		}
	}

	[TestFixture]
	public class ReportGeneratorTest
	{
		public ReportGeneratorTest()
		{
		}

		[Test]
		[Ignore("It asserts nothing.")]
		public void TestReportGeneratorTotalHours()
		{
			// Passes as long as the constructor does not throw.
			ReportGenerator oGenerator = new ReportGenerator();
		}

	}

}
