/*
 * The Outlook frameworks (CYVETO.Framework.VSTO.Outlook.Core and .Outlook) driven on the Outlook stand-in over a mailbox file.
 */
using System;
using System.IO;
using NUnit.Framework;
using CYVETO.Framework.VSTO.Outlook.Objects;
using Core = CYVETO.Framework.VSTO.Outlook.Core;
using AddIns = CYVETO.Framework.VSTO.Outlook.AddIns;
using OL = Microsoft.Office.Interop.Outlook;

/// <summary>Any Outlook a test starts without a mailbox path works in a scratch folder.</summary>
[SetUpFixture]
public class ScratchMailbox
{
    /// <summary>
    /// Being outside any namespace, this runs once before every fixture in the assembly. The GUID
    /// keeps runs from sharing a mailbox.
    /// </summary>
    [OneTimeSetUp]
    public void PointAtScratch()
    {
        OL.ApplicationClass.DefaultMailboxPath = Path.Combine(Path.GetTempPath(), "OutlookFrameworkTests-" + Guid.NewGuid(), "mailbox.xml");
    }
}

namespace OutlookFrameworkTests
{
    [TestFixture]
    public class OutlookFrameworkTests
    {
        /// <summary>
        /// The test's own folder. StartOutlook opens mailbox.xml in it, and StopOutlook deletes the
        /// whole folder.
        /// </summary>
        private string dir;
        private OL.ApplicationClass outlook;

        private string MailboxFile => Path.Combine(dir, "mailbox.xml");

        [SetUp]
        public void StartOutlook()
        {
            dir = Path.Combine(Path.GetTempPath(), "OutlookFrameworkTests-" + Guid.NewGuid());
            outlook = new OL.ApplicationClass(MailboxFile);
        }

        [TearDown]
        public void StopOutlook()
        {
            // Wrappers and the namespace are released first, then Outlook quits. Only after that
            // is the folder holding its mailbox file deleted.
            NameSpace.Cleanup();
            Core.COMObject.DisposeAll();
            outlook.Quit();
            Directory.Delete(dir, true);
        }

        [Test]
        public void CreateApplicationOpensTheNamespaceOnTheDefaultFolders()
        {
            // Opening the namespace makes it NameSpace.Current, which AreSame checks.
            NameSpace ns = ApplicationObject.CreateApplication().OpenNameSpace();

            Assert.AreSame(ns, NameSpace.Current);
            Assert.AreEqual(11, ApplicationObject.CurrentOutlookVersion);
            // FullName is the store name, the current user's mailbox, then the folder, after a
            // leading \\; DisplayName is the folder alone.
            Assert.AreEqual(@"\\Mailbox - " + Environment.UserName + @"\Inbox", ns.GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox).FullName);
            Assert.AreEqual("Inbox", ns.GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox).DisplayName);
            Assert.AreEqual("Sent Items", ns.SentItems.Name);
            Assert.AreEqual(@"\\Public Folders\All Public Folders", ns.GetDefaultFolder(OL.OlDefaultFolders.olPublicFoldersAllPublicFolders).FullName);
        }

        [Test]
        public void GetFolderFromNameCreatesAMissingPath()
        {
            NameSpace ns = ApplicationObject.CreateApplication().OpenNameSpace();
            string path = @"\\Public Folders\All Public Folders\GalreZaDatabase\CYVETOTimerLog";

            // Without create, a missing path gives null. With true, every missing level down to
            // CYVETOTimerLog is made.
            Assert.IsNull(ns.GetFolderFromName(path));
            Folder created = ns.GetFolderFromName(path, true);

            Assert.AreEqual(path, created.FullName);
            // DisplayName keeps every level below All Public Folders, not only the last one.
            Assert.AreEqual(@"GalreZaDatabase\CYVETOTimerLog", created.DisplayName);
            Assert.AreEqual(created, ns.GetFolderFromName(path));
        }

        [Test]
        public void CreateSubFolderMakesOnlyWhatIsMissingAndGetSubFolderFindsIt()
        {
            Folder inbox = ApplicationObject.CreateApplication().OpenNameSpace().GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox);

            // Both missing levels are made in one call.
            Folder year = inbox.CreateSubFolder(@"zsCompleted\2007");

            Assert.AreEqual(year, inbox.GetSubFolder(@"zsCompleted\2007"));
            // A second CreateSubFolder on an existing path returns that same folder, and
            // zsCompleted still has one child, so nothing is duplicated.
            Assert.AreEqual(year, inbox.CreateSubFolder(@"zsCompleted\2007"));
            Assert.AreEqual(1, inbox.GetSubFolder("zsCompleted").Folders.Count);
            // A missing level gives null and is not created.
            Assert.IsNull(inbox.GetSubFolder(@"zsCompleted\2008"));
        }

        [Test]
        public void AnItemKeepsItsSubjectAndUserPropertiesThroughSaveAndAReload()
        {
            NameSpace ns = ApplicationObject.CreateApplication().OpenNameSpace();
            Item item = ns.GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox).Items.Add(OlItemType.olMailItem);
            item.Subject = "Printer on fire";
            item.Importance = OlImportance.olImportanceHigh;
            // Both Add forms are covered: this one sets Value afterwards, the next passes the
            // value as a third argument.
            item.UserProperties.Add("PNo", OL.OlUserPropertyType.olNumber).Value = 3;
            item.UserProperties.Add("Status", OL.OlUserPropertyType.olText, "1 To Do");
            item.Save();
            // This change is made after Save and never saved, so the reload shows that only saved
            // values survive.
            item.Subject = "never saved";
            string entryId = item.EntryID, storeId = item.StoreID;

            // Cleanup and Quit, then a new ApplicationClass on the same file, make the item be
            // read back from the mailbox rather than from memory.
            NameSpace.Cleanup();
            outlook.Quit();
            outlook = new OL.ApplicationClass(MailboxFile);
            // The EntryID and StoreID taken before the restart find the item in the new session.
            Item again = ApplicationObject.CreateApplication().OpenNameSpace().GetItemFromID(entryId, storeId);

            Assert.AreEqual("Printer on fire", again.Subject);
            Assert.AreEqual(OlImportance.olImportanceHigh, again.Importance);
            Assert.AreEqual(3.0, again.UserProperties["PNo"].Value);
            Assert.AreEqual("1 To Do", again.UserProperties["Status"].Value);
        }

        [Test]
        public void RemovingAUserPropertyKeepsTheOnesAfterIt()
        {
            Item item = ApplicationObject.CreateApplication().OpenNameSpace().GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox).Items.Add(OlItemType.olMailItem);
            item.UserProperties.Add("PNo", OL.OlUserPropertyType.olNumber, 3);
            item.UserProperties.Add("Status", OL.OlUserPropertyType.olText, "1 To Do");
            item.UserProperties.Add("AllocatedTo", OL.OlUserPropertyType.olText, "Ben Jones");

            // Removing the first and last of three properties must leave the middle one readable,
            // and a removed name gives null.
            item.UserProperties.Remove("PNo");
            item.UserProperties.Remove("AllocatedTo");

            Assert.IsNull(item.UserProperties["PNo"]);
            Assert.AreEqual("1 To Do", item.UserProperties["Status"].Value);
        }

        [Test]
        public void ItemsWalkedInsideAWalkOverTheSameListAreAllSeen()
        {
            Folder inbox = ApplicationObject.CreateApplication().OpenNameSpace().GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox);
            // Three saved items make the nested walk 3 × 3 = 9 pairs. The inner walk over the same
            // list object must not disturb the outer walk's position.
            foreach (string subject in new[] { "one", "two", "three" })
            {
                Item item = inbox.Items.Add(OlItemType.olMailItem);
                item.Subject = subject;
                item.Save();
            }
            ItemList items = inbox.Items;

            int pairs = 0;
            foreach (Item outer in items)
                foreach (Item inner in items)
                    pairs++;

            Assert.AreEqual(9, pairs);
        }

        [Test]
        public void AnItemReadFromATableRowShowsTheRowsFlag()
        {
            // The column names are added in row order, subject then flagIcon, and the row arrays
            // below follow that order. FlagIcon is read from the row value at the flagIcon
            // position.
            var props = new Core.MAPI.Properties("store", "entry");
            props.Add("subject");
            props.Add("flagIcon");

            // A zero flag value reads as no flag, while the second row's value must read as the
            // red flag.
            Assert.AreEqual(OL.OlFlagIcon.olNoFlagIcon, new Core.MAPI.MAPIItem(null, new object[] { "Orders", 0 }, props, "Inbox").FlagIcon);
            Assert.AreEqual(OL.OlFlagIcon.olRedFlagIcon, new Core.MAPI.MAPIItem(null, new object[] { "Orders", 6 }, props, "Inbox").FlagIcon);
        }

        [Test]
        public void SettingToOnAnItemWithoutRecipientsFails()
        {
            // A post item has no recipients, and Catch accepts an exception of any type.
            Item post = ApplicationObject.CreateApplication().OpenNameSpace().GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox).Items.Add(OlItemType.olPostItem);

            Assert.Catch(() => post.To = "Ben Jones");
        }

        [Test]
        public void AnAddInBarOnANewExplorerHearsItsButtonClicked()
        {
            ApplicationObject app = ApplicationObject.CreateApplication();
            AddIns.Explorer created = null;
            // The handler keeps the wrapper passed by NewExplorer for the explorer added and
            // displayed next. Attach below uses it, so the event must fire during Display.
            app.NewExplorer += explorer => created = explorer;
            outlook.Explorers.Add(outlook.Session.GetDefaultFolder(OL.OlDefaultFolders.olFolderInbox)).Display();

            var bar = new AddIns.CommandBar { Name = "CYVETO eXtreme Emails!" };
            var button = new AddIns.CommandBarButton("Incident") { FaceId = 190 };
            int clicks = 0;
            button.Clicked += (sender, e) => clicks++;
            bar.Controls.Add(button);
            // Attach puts the bar and button on the explorer's command bars, where they are found
            // by the bar's Name and the button's caption.
            bar.Attach(created.CommandBars);
            var office = (Microsoft.Office.Core.CommandBarButton)created.CommandBars["CYVETO eXtreme Emails!"].Controls["Incident"];
            // Execute on the Office button must reach the wrapper's Clicked handler exactly once,
            // and the FaceId must pass through unchanged.
            office.Execute();

            Assert.AreEqual(1, clicks);
            Assert.AreEqual(190, office.FaceId);
        }

        [Test]
        public void ClosingTheLastWindowClosesTheApplicationObject()
        {
            ApplicationObject app = ApplicationObject.CreateApplication();
            bool closed = false;
            app.Closed += (sender, e) => closed = true;
            // The only inspector is opened and then closed with discard. Closing that last window
            // must raise Closed and leave no inspectors.
            var mail = (OL.MailItem)outlook.CreateItem(OL.OlItemType.olMailItem);
            mail.Display();

            mail.Close(OL.OlInspectorClose.olDiscard);

            Assert.IsTrue(closed);
            Assert.AreEqual(0, outlook.Inspectors.Count);
        }
    }
}
