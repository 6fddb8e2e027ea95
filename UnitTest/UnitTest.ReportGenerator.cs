/*
 * Passes if building a ReportGenerator from an empty object array doesn't throw.
 */
using NUnit.Framework;
using GalreZa;

namespace UnitTest
{
	[TestFixture]
	public class ReportGeneratorTest
	{
		[Test]
		public void TestReportGeneratorTotalHours()
		{
			ReportGenerator reportGenerator = new ReportGenerator(new object[0]);
		}
	}

}
