/*
 * Each test gets its own application object from SetUp, and TearDown calls COMObject.DisposeAll so
 * COM objects from one test are released before the next.
 */
using Microsoft.Office.Core;
using Microsoft.Office.Interop.Outlook;
using NUnit.Framework;
using CYVETO.Framework.VSTO.Outlook;
using CYVETO.Framework.VSTO.Outlook.AddIns;
using CYVETO.Framework.VSTO.Outlook.Core;
using CYVETO.Framework.VSTO.Outlook.Objects;

namespace CYVETO.Framework.VSTO.Outlook
{
	[TestFixture]
	public class UnitTest
	{
		[SetUp]
		public void TestSetup()
		{
			this.outlookApp = ApplicationObject.CreateApplication();
		}

		[TearDown]
		public void TestTearDown()
		{
			// NUnit runs this after every test, pass or fail, as long as SetUp succeeded.
			COMObject.DisposeAll();
		}

		[Test]
		[Ignore("It asserts nothing.")]
		public void TestOutlookConnectivity()
		{
		}

		[Test]
		[Ignore("It asserts nothing.")]
		public void TestCommandBar()
		{
		}

		private void Explorer_Created(AddIns.Explorer sender)
		{
		}

		private void Explorer_Closed(AddIns.Explorer sender)
		{
		}

		/// <summary>
		/// SetUp assigns a new object before every test.
		/// </summary>
		private ApplicationObject outlookApp;
	}
}
