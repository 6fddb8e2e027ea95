/*
 * Checks incident IDs from GetIncidentID, a setting that survives a reload of the settings store,
 * and the msiexec calls the bootstrapper makes. Before each BootstrapTest test, SetUp puts
 * stubs/msiexec first on PATH and points MSIEXEC_STATE at a new temp path. Calls then reads the
 * lines of that path plus ".log", and each test compares them with the command lines it expects.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using NUnit.Framework;

namespace CommonTests
{
    [TestFixture]
    public class IncidentIDTest
    {
        [Test]
        public void IdHasHyphenInTheMiddleAndOnlyUnambiguousCharacters()
        {
            // Fifty calls check many generated IDs, not just one. Each assertion passes the id as
            // its message, so a failure shows the value.
            for (int i = 0; i < 50; i++)
            {
                string id = CYVETO.Framework.Common.IncidentID.GetIncidentID(6);
                Assert.AreEqual(7, id.Length, id);
                Assert.AreEqual('-', id[3], id);
                StringAssert.IsMatch("^[2-9A-HJ-NP-Z]{3}-[2-9A-HJ-NP-Z]{3}$", id);
            }
            // No hyphen is added for length 1, and length 0 gives the empty string.
            Assert.AreEqual(1, CYVETO.Framework.Common.IncidentID.GetIncidentID(1).Length);
            Assert.AreEqual("", CYVETO.Framework.Common.IncidentID.GetIncidentID(0));
        }
    }

    [TestFixture]
    public class ConfigurationTest
    {
        [Test]
        public void SavedSettingIsReadBackAfterReload()
        {
            bool old = CYVETO.eXtremeEmails.Common.Configuration.ShowTutorial;
            try
            {
                // The value is flipped and then Settings.Default is reloaded, which shows the
                // setter stored the value rather than only holding it in memory.
                CYVETO.eXtremeEmails.Common.Configuration.ShowTutorial = !old;
                CYVETO.eXtremeEmails.Common.Properties.Settings.Default.Reload();
                Assert.AreEqual(!old, CYVETO.eXtremeEmails.Common.Configuration.ShowTutorial);
            }
            finally
            {
                // The original value is restored even when the assertion fails.
                CYVETO.eXtremeEmails.Common.Configuration.ShowTutorial = old;
            }
        }
    }

    /// <summary>Runs the bootstrapper's steps against the msiexec stand-in in stubs/msiexec.</summary>
    [TestFixture]
    public class BootstrapTest
    {
        string state;

        [SetUp]
        public void PutMsiexecOnPath()
        {
            string stub = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../../stubs/msiexec"));
            string path = Environment.GetEnvironmentVariable("PATH");
            // The prefix check keeps PATH from growing on every test, and prepending lets this
            // msiexec come before any other.
            if (!path.StartsWith(stub))
                Environment.SetEnvironmentVariable("PATH", stub + Path.PathSeparator + path);
            // A GUID per test gives each test its own log, so one test's calls never show in
            // another's Calls.
            state = Path.Combine(Path.GetTempPath(), "msiexec-test-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("MSIEXEC_STATE", state);
        }

        string[] Calls()
        {
            return File.Exists(state + ".log") ? File.ReadAllLines(state + ".log") : new string[0];
        }

        [Test]
        public void InstallPassesTheArgumentThenCtrlAndShiftOptions()
        {
            // Control with Shift appends /qb- ALLUSERS=1 after the property argument. Alt alone
            // expects only /i and the package, without a or b.
            new AlneRio.Bootstrapper.Bootstrap("{P}", "/tmp/a.msi", "true", new[] { "TARGET=x" }, Keys.Control | Keys.Shift).Install();
            new AlneRio.Bootstrapper.Bootstrap("{P}", "/tmp/a.msi", "true", new[] { "a", "b" }, Keys.Alt).Install();
            CollectionAssert.AreEqual(new[] { "msiexec /i /tmp/a.msi TARGET=x /qb- ALLUSERS=1", "msiexec /i /tmp/a.msi" }, Calls());
        }

        [Test]
        public void RunStopsWhenClosingTheIdesFails()
        {
            // "false" as the third argument stops Run before any msiexec call. With "true", Run
            // uninstalls {P} with /x and then installs the package.
            new AlneRio.Bootstrapper.Bootstrap("{P}", "/tmp/a.msi", "false", new string[0], Keys.None).Run();
            CollectionAssert.IsEmpty(Calls());
            new AlneRio.Bootstrapper.Bootstrap("{P}", "/tmp/a.msi", "true", new string[0], Keys.None).Run();
            CollectionAssert.AreEqual(new[] { "msiexec /qb- /x {P}", "msiexec /i /tmp/a.msi" }, Calls());
        }
    }
}
