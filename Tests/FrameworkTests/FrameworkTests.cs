/*
 * Tests the framework's progress dialog, trial registration and Team Foundation work items.
 * UserDataTest sets XDG_CONFIG_HOME to a new temp folder before every test of a derived fixture.
 * It skips the test when ApplicationData does not follow that folder, and afterwards restores the
 * variable and deletes the folder. ProgressFormTest shows ProgressForm modally over a Worker whose
 * Body lambda decides what Run reports, throws or returns. TeamSystemTest writes the server's XML
 * into the per-test folder before connecting.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CYVETO.Framework.TeamSystem;
using CYVETO.Framework.WindowsUI.Threading;
using CYVETO.Registration;
using Microsoft.TeamFoundation;
using Microsoft.TeamFoundation.WorkItemTracking.Client;
using NUnit.Framework;

namespace FrameworkTests
{
    /// <summary>Per-user files go to a fresh application-data folder (Mono reads XDG_CONFIG_HOME).</summary>
    public abstract class UserDataTest
    {
        /// <summary>
        /// The old value is kept so the variable can be put back exactly; setting it to null
        /// removes it when it was unset.
        /// </summary>
        private string oldConfigHome;
        protected string AppData;

        [SetUp]
        public void PointUserDataAtTemp()
        {
            oldConfigHome = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            AppData = Path.Combine(Path.GetTempPath(), "FrameworkTests-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData);
            // Assume, not Assert: when ApplicationData does not follow the variable, the test ends
            // as inconclusive instead of running against the user's real folder.
            Assume.That(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Is.EqualTo(AppData));
        }

        [TearDown]
        public void RestoreUserData()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfigHome);
            // A test that wrote nothing leaves no folder, so the delete is guarded; true removes
            // the folder's contents as well.
            if (Directory.Exists(AppData))
            {
                Directory.Delete(AppData, true);
            }
        }
    }

    [TestFixture]
    public class ProgressFormTest
    {
        /// <summary>
        /// Run hands the worker to Body and returns Body's result. Cancel only sets Cancelled,
        /// which Body must check itself. Report raises ProgressChanged on the calling thread.
        /// </summary>
        private class Worker : IProgressWorker
        {
            public event ProgressChangedEventHandler ProgressChanged;
            public Func<Worker, bool> Body;
            public bool Cancelled;

            public string Description { get { return "Test"; } }
            public bool Run() { return Body(this); }
            public void Cancel() { Cancelled = true; }
            public void Reset() { }
            public void Report(ProgressChangedEventArgs e) { ProgressChanged(this, e); }
        }

        /// <summary>
        /// ShowDialog blocks until the form closes. Per these tests, completion gives OK, a cancel
        /// gives Cancel, and worker failures come out of this call as exceptions.
        /// </summary>
        private static DialogResult Show(Worker worker)
        {
            using (ProgressForm form = new ProgressForm(worker, true, true))
            {
                return form.ShowDialog(null);
            }
        }

        [Test]
        public void RunsTheWorkerToItsEnd()
        {
            int steps = 0;
            // steps is counted after each Report, which shows both reports returned and Body
            // reached its end before the dialog closed with OK.
            Worker worker = new Worker { Body = w => { w.Report(new ProgressChangedEventArgs("Half", 50)); steps++; w.Report(new ProgressChangedEventArgs("Done", 100)); steps++; return true; } };
            Assert.AreEqual(DialogResult.OK, Show(worker));
            Assert.AreEqual(2, steps);
        }

        [Test]
        public void HandsOnTheWorkersException()
        {
            // Reported through ProgressChanged, as the report generator does for an empty report.
            ApplicationException noData = new ApplicationException("The Report does not contain any data.");
            // The exception carried in ProgressChangedEventArgs, with Run returning false, must
            // come out of Show as that same instance (AreSame), not a wrapper.
            Worker reporting = new Worker { Body = w => { w.Report(new ProgressChangedEventArgs { Percentage = 100, Exception = noData }); return false; } };
            Assert.AreSame(noData, Assert.Throws<ApplicationException>(() => Show(reporting)));

            // An exception thrown straight from Body must also come out with its own type.
            Worker throwing = new Worker { Body = w => { throw new InvalidOperationException("failed"); } };
            Assert.Throws<InvalidOperationException>(() => Show(throwing));
        }

        [Test]
        public void CancelStopsTheWorkerWithoutAnException()
        {
            Worker worker = new Worker
            {
                Body = w =>
                {
                    // Body runs while the dialog is open, so the form is found among OpenForms and
                    // its single Button is clicked. Single fails the test if there is not exactly
                    // one form or one button.
                    Form form = Application.OpenForms.OfType<ProgressForm>().Single();
                    form.Controls.OfType<Button>().Single().PerformClick();
                    w.Report(new ProgressChangedEventArgs("Working", 10));
                    if (w.Cancelled)
                    {
                        // The worker raises WorkerCancelledException itself. The test expects this
                        // to end in DialogResult.Cancel rather than escape Show.
                        throw new WorkerCancelledException();
                    }
                    return true;
                }
            };
            Assert.AreEqual(DialogResult.Cancel, Show(worker));
            Assert.IsTrue(worker.Cancelled);
        }
    }

    [TestFixture]
    public class RegistrationTest : UserDataTest
    {
        private static readonly byte[] PublicKey = new byte[32];

        private static Registration Product()
        {
            // Each call builds a new Registration for the same product, so the use count carried
            // from one call to the next is stored outside the object.
            return new Registration(enumRegisterType.eUses, 3, "Test Product!", new Version(1, 2, 3, 4), "", "", "");
        }

        [Test]
        public void CountsTrialUsesDownToExpiry()
        {
            // eUses with 3 allows three uses: three fresh objects each decrypt to eTrial, then the
            // fourth and fifth calls give eTimeExpired.
            for (int use = 1; use <= 3; use++)
            {
                Registration registration = Product();
                Assert.AreEqual(RegistrationStatus.eTrial, registration.Decrypt(registration.IsRegistered, PublicKey), "use " + use);
            }
            Assert.AreEqual(RegistrationStatus.eTimeExpired, Product().Decrypt("", PublicKey));
            Assert.AreEqual(RegistrationStatus.eTimeExpired, Product().Decrypt("", PublicKey));
        }

        [Test]
        public void RefusesAnUnlockKey()
        {
            Registration registration = Product();
            registration.Decrypt("", PublicKey);
            // After the first Decrypt the folder holds exactly one file, which Single asserts, and
            // a Key line is appended to it.
            string file = Directory.GetFiles(Registration.RegistrationFolder).Single();
            File.AppendAllText(file, "Key=" + Convert.ToBase64String(new byte[32]) + Environment.NewLine);

            // IsRegistered is no longer empty, yet uses are still counted. The second and third
            // Decrypt calls stay eTrial and the fourth expires. Building Product() twice on one
            // line is still one use.
            Assert.AreNotEqual("", Product().IsRegistered);
            Assert.AreEqual(RegistrationStatus.eTrial, Product().Decrypt(Product().IsRegistered, PublicKey));
            Assert.AreEqual(RegistrationStatus.eTrial, Product().Decrypt("ANY-KEY-AT-ALL", new byte[32]));
            Assert.AreEqual(RegistrationStatus.eTimeExpired, Product().Decrypt(Product().IsRegistered, PublicKey));
        }
    }

    [TestFixture]
    public class TeamSystemTest : UserDataTest
    {
        [Test]
        public void WorkItemIsSavedAndReadBack()
        {
            // The projects of "localhost" come from TeamFoundation\localhost.xml under application
            // data, so the XML written here defines them.
            Directory.CreateDirectory(Path.Combine(AppData, "TeamFoundation"));
            string store = Path.Combine(AppData, "TeamFoundation", "localhost.xml");
            File.WriteAllText(store, "<TeamFoundationServer><Project Name=\"Beta\" /><Project Name=\"Alpha\" /></TeamFoundationServer>");

            ProjectCollection projects = ProjectCollection.Create("localhost");
            Assert.IsTrue(projects.IsConnected);
            // The names come back sorted, Alpha before Beta although the XML lists Beta first, and
            // "(localhost)" is appended because showServerName is true.
            CollectionAssert.AreEqual(new[] { "Alpha (localhost)", "Beta (localhost)" }, projects.GetAll(true, true));

            CYVETO.Framework.TeamSystem.WorkItem item = new CYVETO.Framework.TeamSystem.WorkItem("localhost", "Alpha")
            {
                Title = "Login fails", Description = "details", AssignedTo = "dev", Priority = "2", State = "Active", Reason = "New"
            };
            item.SaveWorkItem();
            // With ID 0, SaveWorkItem creates the item and writes the new ID back.
            Assert.Greater(item.ID, 0);

            // The update names Beta but carries an existing ID, so SaveWorkItem fetches that item
            // by ID and then sets Project to the item's own project, Alpha.
            CYVETO.Framework.TeamSystem.WorkItem update = new CYVETO.Framework.TeamSystem.WorkItem("localhost", "Beta")
            {
                ID = item.ID, Title = "Login fails", State = "Resolved", Reason = "Fixed", Priority = "2"
            };
            update.SaveWorkItem();
            Assert.AreEqual("Alpha", update.Project);

            // A separate WorkItemStore reads back what was stored, not the update object's fields.
            var saved = new WorkItemStore(new Microsoft.TeamFoundation.Client.TeamFoundationServer("localhost")).GetWorkItem(item.ID);
            Assert.AreEqual(new[] { "Resolved", "Fixed", "Alpha" }, new[] { saved.State, saved.Reason, saved.Project.Name });

            // A check-in against the work item: its difference comes back as a file for the Done mail.
            System.Xml.Linq.XDocument document = System.Xml.Linq.XDocument.Load(store);
            // The Change goes under the first WorkItem element of the store file. ServerItem names
            // the changed file and the element's text is the difference.
            document.Root.Element("WorkItem").Add(new System.Xml.Linq.XElement("Change", new System.Xml.Linq.XAttribute("ServerItem", "$/Alpha/src/Login.cs"), "-old\n+new\n"));
            document.Save(store);
            // The file is named after the part of ServerItem after the last '/' plus ".diff", in
            // the WorkItem<id> temp folder, and holds the difference text.
            DiffFile diff = update.GetDifferenceFiles(item.ID).Single();
            StringAssert.EndsWith("Login.cs.diff", diff.FileName);
            Assert.AreEqual("-old\n+new\n", File.ReadAllText(diff.FileName));
        }

        [Test]
        public void RefusesWhatTheServerCannotTake()
        {
            // Before any server XML exists in the new folder, connecting to localhost fails inside
            // Create.
            Assert.Throws<TeamFoundationInvalidServerNameException>(() => ProjectCollection.Create("localhost"));

            Directory.CreateDirectory(Path.Combine(AppData, "TeamFoundation"));
            File.WriteAllText(Path.Combine(AppData, "TeamFoundation", "localhost.xml"), "<TeamFoundationServer><Project Name=\"Alpha\" /></TeamFoundationServer>");
            // An unknown project (Gamma), an ID with no work item (42) and a State the server
            // refuses each make SaveWorkItem throw the named exception.
            Assert.Throws<DeniedOrNotExistException>(() => new CYVETO.Framework.TeamSystem.WorkItem("localhost", "Gamma") { Title = "t" }.SaveWorkItem());
            Assert.Throws<DeniedOrNotExistException>(() => new CYVETO.Framework.TeamSystem.WorkItem("localhost", "Alpha") { ID = 42, Title = "t" }.SaveWorkItem());
            Assert.Throws<ValidationException>(() => new CYVETO.Framework.TeamSystem.WorkItem("localhost", "Alpha") { Title = "t", State = "Done" }.SaveWorkItem());
        }
    }
}
