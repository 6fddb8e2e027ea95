using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Microsoft.TeamFoundation.Client;
using Microsoft.TeamFoundation.WorkItemTracking.Client;
using TfsWorkItem = Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem;

namespace CYVETO.Framework.TeamSystem
{
    /// <summary>
    /// A work item of a team project on a Team Foundation Server. SaveWorkItem creates it (ID 0 or
    /// less) or updates the work item ID, and sets ID and Project from what was saved. A missing
    /// team project or work item throws DeniedOrNotExistException; values the server refuses throw
    /// ValidationException.
    /// </summary>
    public class WorkItem
    {
        private readonly string serverName;

        public WorkItem(string serverName, string project)
        {
            this.serverName = serverName;
            Project = project;
        }

        public int ID { get; set; }
        public string AssignedTo { get; set; }
        public string Description { get; set; }
        public string Title { get; set; }
        public string Priority { get; set; }
        public string State { get; set; }
        public string Reason { get; set; }
        public string Project { get; set; }

        public void SaveWorkItem()
        {
            WorkItemStore store = Connect();
            TfsWorkItem item = ID > 0 ? store.GetWorkItem(ID) : new TfsWorkItem(store.GetProject(Project));
            item.Title = Title;
            item.Description = Description;
            item.AssignedTo = AssignedTo;
            item.Priority = Priority;
            item.State = State;
            item.Reason = Reason;
            item.Save();
            ID = item.Id;
            Project = item.Project.Name;
        }

        /// <summary>Shows the work item's fields in a window of its own.</summary>
        public void ShowUI(int id)
        {
            TfsWorkItem item = Connect().GetWorkItem(id);
            StringBuilder text = new StringBuilder();
            text.AppendLine("Team Project: " + item.Project.Name);
            text.AppendLine("Title: " + item.Title);
            text.AppendLine("Assigned To: " + item.AssignedTo);
            text.AppendLine("State: " + item.State);
            text.AppendLine("Reason: " + item.Reason);
            text.AppendLine("Priority: " + item.Priority);
            text.AppendLine();
            text.AppendLine(item.Description);

            Form window = new Form();
            window.Text = "Work Item " + item.Id + " - " + serverName;
            window.ClientSize = new Size(480, 360);
            TextBox fields = new TextBox();
            fields.Multiline = true;
            fields.ReadOnly = true;
            fields.ScrollBars = ScrollBars.Vertical;
            fields.Dock = DockStyle.Fill;
            fields.Text = text.ToString().Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
            window.Controls.Add(fields);
            window.Show();
        }

        /// <summary>
        /// Writes the difference of each change checked in against the work item to a file of its
        /// own (WorkItem&lt;id&gt; in the temp folder, the changed file's name plus ".diff") and
        /// returns those files.
        /// </summary>
        public List<DiffFile> GetDifferenceFiles(int id)
        {
            TfsWorkItem item = Connect().GetWorkItem(id);
            List<DiffFile> files = new List<DiffFile>();
            string folder = Path.Combine(Path.GetTempPath(), "WorkItem" + id);
            foreach (Change change in item.Changes)
            {
                Directory.CreateDirectory(folder);
                string name = change.ServerItem.Substring(change.ServerItem.LastIndexOf('/') + 1);
                string path = Path.Combine(folder, name + ".diff");
                File.WriteAllText(path, change.Difference);
                files.Add(new DiffFile(path));
            }
            return files;
        }

        private WorkItemStore Connect()
        {
            return new WorkItemStore(new TeamFoundationServer(serverName));
        }
    }

    public class DiffFile
    {
        public DiffFile(string fileName)
        {
            FileName = fileName;
        }

        public string FileName { get; private set; }
    }
}
