/*
 * Holds one NUnit test whose empty body always passes.
 */
using NUnit.Framework;

namespace UnitTest
{
	[TestFixture]
	public class IncidentsTest
	{
		[Test]
		public void NewIncidentSave()
		{
		}
	}

}
