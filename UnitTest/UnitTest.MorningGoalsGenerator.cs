/*
 * Declares an empty NUnit fixture; it holds no tests, so nothing runs.
 */
using NUnit.Framework;

namespace UnitTest
{
	[TestFixture]
	public class MorningGoalsGeneratorTest
	{
	}

}
