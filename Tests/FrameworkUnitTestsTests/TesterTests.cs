/*
 * Runs the framework's testers against the GalreZa assembly and against small forms defined here:
 * DataBindingTester, FormLoadTester, ReferencedAssemblyTester and BaseTester's product-name check.
 * The GalreZa form checks run inside the add-in. Each nested InAddIn class's Steps returns "" on
 * success or the tester's ErrorMessage, and its test asserts that StartOnSample gives "". The
 * other tests build their own failing cases: a binding to a missing column, and a load slower than
 * the limit.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using CYVETO.Framework.UnitTests;
using GalreZaTests;
using NUnit.Framework;

namespace FrameworkUnitTestsTests
{
    /// <summary>CYVETO.Framework.UnitTests' testers over GalreZa's forms and references, in the add-in started on the host.</summary>
    [TestFixture]
    public class GalreZaTest : AddInFixture
    {
        /// <summary>
        /// Found once from a GalreZa type and shared by both Steps classes.
        /// </summary>
        private static readonly Assembly GalreZaAssembly = typeof(GalreZa.ThisApplication).Assembly;

        public class BindingSteps : InAddIn
        {
            protected override object Steps(OutlookHost.Host outlook)
            {
                DataBindingTester tester = new DataBindingTester();
                // Turning the tester's boolean into "" or its message makes a failed assertion
                // print what went wrong.
                return tester.Test(GalreZaAssembly) ? "" : tester.ErrorMessage;
            }
        }

        [Test]
        public void FormBindingsAreValid()
        {
            Assert.AreEqual("", StartOnSample<BindingSteps>());
        }

        public class LoadSteps : InAddIn
        {
            protected override object Steps(OutlookHost.Host outlook)
            {
                // A form's load may show a message box (SyncTimerLogForm's sync with nothing to
                // sync): it is answered as the user would.
                using (new OptionsTests.ModalAnswers())
                {
                    FormLoadTester tester = new FormLoadTester();
                    // Ten seconds is the load limit for each form, and slower forms are listed in
                    // ErrorMessage.
                    return tester.Test(GalreZaAssembly, TimeSpan.FromSeconds(10)) ? "" : tester.ErrorMessage;
                }
            }
        }

        [Test]
        public void FormsShowInTime()
        {
            Assert.AreEqual("", StartOnSample<LoadSteps>());
        }
    }

    [TestFixture]
    public class TesterTest
    {
        [Test]
        public void ReferencesAllLoad()
        {
            ReferencedAssemblyTester tester = new ReferencedAssemblyTester();
            Assert.IsTrue(tester.Test(typeof(GalreZa.ThisApplication).Assembly), tester.ErrorMessage);
            // Besides passing, the tester must record WindowsUI among the loaded names. The comma
            // after the simple name matches only that exact assembly's full name.
            Assert.That(tester.LoadedAssemblyNames.Cast<string>(), Has.Some.StartsWith("CYVETO.Framework.WindowsUI,"));
        }

        [Test]
        public void TheRegistrationServiceListsNoProduct()
        {
            // The server lives only for the using block. Requests must show that the check made
            // exactly one SelectProducts call before reporting the name as not listed.
            using (RegistrationService.Server server = new RegistrationService.Server(8090))
            {
                string error = new BaseTester().CheckProductName("CYVETO eXtreme Emails!");
                StringAssert.StartsWith("The product name 'CYVETO eXtreme Emails!' is not listed", error);
                CollectionAssert.AreEqual(new[] { "SelectProducts" }, server.Requests);
            }
        }

        private class BadBindingForm : Form
        {
            public BadBindingForm()
            {
                TextBox box = new TextBox { Name = "box" };
                // The new DataTable has no columns, so Subject cannot bind. The message names the
                // control, property, column and table.
                box.DataBindings.Add("Text", new System.Data.DataTable("Incidents"), "Subject");
                Controls.Add(box);
            }
        }

        [Test]
        public void AMissingColumnFailsTheBindings()
        {
            DataBindingTester tester = new DataBindingTester();
            Assert.IsFalse(tester.Test(new[] { typeof(BadBindingForm) }));
            StringAssert.Contains("Invalid Binding box.Text: Column Subject does not exists in table Incidents.", tester.ErrorMessage);
        }

        public class SlowForm : CYVETO.Framework.WindowsUI.BaseForm
        {
            protected override void OnLoad(EventArgs e)
            {
                // The 300 ms sleep exceeds the 100 ms limit the test passes, so FormLoadTester
                // lists this form.
                Thread.Sleep(300);
                base.OnLoad(e);
            }
        }

        [Test]
        public void ASlowFormIsListed()
        {
            FormLoadTester tester = new FormLoadTester();
            Assert.IsFalse(tester.Test(typeof(SlowForm).Assembly, TimeSpan.FromMilliseconds(100)));
            // The nested form appears under its reflection name, with '+' between the outer and
            // nested class.
            StringAssert.Contains("Form Name: FrameworkUnitTestsTests.TesterTest+SlowForm[", tester.ErrorMessage);
        }
    }
}
