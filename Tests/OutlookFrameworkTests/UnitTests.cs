/*
 * NUnit fixture that creates an Outlook application object before each test and calls
 * COMObject.DisposeAll after each one. The two tests and the explorer handlers have empty bodies,
 * so they pass whenever setup and teardown succeed.
 */
using NUnit.Framework;

namespace CYVETO.Framework.VSTO.Outlook // must be in the same namespace as the code you are going to test
{
	[TestFixture]
	public class UnitTests
	{
		Objects.ApplicationObject outlookApp = null;

		[SetUp]
		public void TestSetup()
		{
			outlookApp = Objects.ApplicationObject.CreateApplication();

		}
		
		[TearDown]
		public void TestTearDown()
		{
			Core.COMObject.DisposeAll();
		}

		[Test]
		public void TestOutlookConnectivity() 
		{
		}
		
		[Test]
		public void TestCommandBar()
		{
		}

		private void Explorer_Created(CYVETO.Framework.VSTO.Outlook.AddIns.Explorer sender)
		{
		}
		
		private void Explorer_Closed(CYVETO.Framework.VSTO.Outlook.AddIns.Explorer sender)
		{
		}
	}

}
