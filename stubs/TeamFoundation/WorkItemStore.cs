/*
 * Stand-in for the Team Foundation work item tracking client
 * (Microsoft.TeamFoundation.WorkItemTracking.Client): team projects and work items kept in the
 * server's file (see TeamFoundationServer.cs).
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;
using Microsoft.TeamFoundation.Client;

namespace Microsoft.TeamFoundation.WorkItemTracking.Client
{
    public class DeniedOrNotExistException : ApplicationException
    {
        public DeniedOrNotExistException(string message)
            : base(message)
        {
        }
    }

    public class ValidationException : ApplicationException
    {
        public ValidationException(string message)
            : base(message)
        {
        }
    }

    public class WorkItemStore
    {
        private readonly TeamFoundationServer server;

        public WorkItemStore(TeamFoundationServer server)
        {
            server.EnsureAuthenticated();
            this.server = server;
        }

        /// <summary>
        /// Each read parses the store file again and builds a new List, whereas the real client
        /// returns a ProjectCollection.
        /// </summary>
        public List<Project> Projects
        {
            get
            {
                return Load().Root.Elements("Project")
                    .Select(p => new Project(this, (string)p.Attribute("Name")))
                    .ToList();
            }
        }

        public Project GetProject(string name)
        {
            Project project = Projects.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));
            if (project == null)
            {
                throw new DeniedOrNotExistException(
                    "TF26016: The team project " + name + " does not exist or you do not have permission to access it.");
            }
            return project;
        }

        public WorkItem GetWorkItem(int id)
        {
            XElement item = Load().Root.Elements("WorkItem").FirstOrDefault(w => (int)w.Attribute("Id") == id);
            if (item == null)
            {
                throw new DeniedOrNotExistException(
                    "TF26198: The work item " + id + " does not exist, or you do not have permission to access it.");
            }
            return new WorkItem(GetProject((string)item.Attribute("Project")), item);
        }

        internal XDocument Load()
        {
            return XDocument.Load(server.StoreFile);
        }

        internal void Save(XDocument document)
        {
            document.Save(server.StoreFile);
        }
    }

    public class Project
    {
        internal Project(WorkItemStore store, string name)
        {
            Store = store;
            Name = name;
        }

        public WorkItemStore Store { get; private set; }

        public string Name { get; private set; }
    }

    public class Change
    {
        public Change(string serverItem, string difference)
        {
            ServerItem = serverItem;
            Difference = difference;
        }

        /// <summary>The changed file's path on the server, e.g. $/Project/src/File.cs.</summary>
        public string ServerItem { get; private set; }

        /// <summary>The change as a unified diff.</summary>
        public string Difference { get; private set; }
    }

    /// <summary>
    /// A work item of a team project. Save checks it (Validate) and writes it to the server; a new
    /// work item gets the next free Id there.
    /// </summary>
    public class WorkItem
    {
        /// <summary>
        /// These states are fixed here; a real server takes the allowed states from the work item
        /// type's definition.
        /// </summary>
        private static readonly string[] States = { "Active", "Resolved", "Closed" };

        /// <summary>
        /// The real WorkItem is built from a WorkItemType; this stub takes the Project directly and
        /// starts every item Active.
        /// </summary>
        public WorkItem(Project project)
        {
            Project = project;
            State = "Active";
            Changes = new List<Change>();
        }

        internal WorkItem(Project project, XElement item)
            : this(project)
        {
            Id = (int)item.Attribute("Id");
            Title = (string)item.Attribute("Title");
            State = (string)item.Attribute("State");
            Reason = (string)item.Attribute("Reason");
            AssignedTo = (string)item.Attribute("AssignedTo");
            Priority = (string)item.Attribute("Priority");
            Description = (string)item.Element("Description");
            Changes = item.Elements("Change")
                .Select(c => new Change((string)c.Attribute("ServerItem"), c.Value))
                .ToList();
        }

        public int Id { get; private set; }
        public Project Project { get; private set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public string State { get; set; }
        public string Reason { get; set; }
        public string AssignedTo { get; set; }
        public string Priority { get; set; }
        public List<Change> Changes { get; private set; }

        /// <summary>The names of the fields whose values the server would refuse.</summary>
        public ArrayList Validate()
        {
            // The real Validate lists Field objects; this stub lists field names as strings, which
            // Save joins into its exception message.
            ArrayList invalid = new ArrayList();
            if (string.IsNullOrWhiteSpace(Title))
            {
                invalid.Add("Title");
            }
            if (!States.Contains(State))
            {
                invalid.Add("State");
            }
            int priority;
            // An empty Priority passes; otherwise only 1 to 4 is accepted, a fixed range where a
            // real server uses the work item type's rules.
            if (!string.IsNullOrEmpty(Priority) && !(int.TryParse(Priority, out priority) && priority >= 1 && priority <= 4))
            {
                invalid.Add("Priority");
            }
            return invalid;
        }

        public void Save()
        {
            ArrayList invalid = Validate();
            if (invalid.Count > 0)
            {
                throw new ValidationException("TF26201: This work item has unsupported fields, or user does not have permissions: " +
                                              string.Join(", ", invalid.ToArray()));
            }
            XDocument document = Project.Store.Load();
            XElement item;
            if (Id > 0)
            {
                item = document.Root.Elements("WorkItem").FirstOrDefault(w => (int)w.Attribute("Id") == Id);
                if (item == null)
                {
                    throw new DeniedOrNotExistException(
                        "TF26198: The work item " + Id + " does not exist, or you do not have permission to access it.");
                }
            }
            else
            {
                Id = document.Root.Elements("WorkItem").Select(w => (int)w.Attribute("Id")).DefaultIfEmpty(0).Max() + 1;
                item = new XElement("WorkItem", new XAttribute("Id", Id));
                document.Root.Add(item);
            }
            item.SetAttributeValue("Project", Project.Name);
            item.SetAttributeValue("Title", Title);
            item.SetAttributeValue("State", State);
            item.SetAttributeValue("Reason", Reason);
            item.SetAttributeValue("AssignedTo", AssignedTo);
            item.SetAttributeValue("Priority", Priority);
            item.SetElementValue("Description", Description);
            Project.Store.Save(document);
        }
    }
}
