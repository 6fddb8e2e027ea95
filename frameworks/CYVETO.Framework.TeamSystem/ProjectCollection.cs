using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.TeamFoundation.Client;
using Microsoft.TeamFoundation.WorkItemTracking.Client;

namespace CYVETO.Framework.TeamSystem
{
    /// <summary>
    /// The team projects of a Team Foundation Server. Create connects to the server (an unknown
    /// or unreachable server throws TeamFoundationInvalidServerNameException); GetAll lists the
    /// project names, kept per server until asked to refresh.
    /// </summary>
    public class ProjectCollection
    {
        private static readonly Dictionary<string, List<string>> ProjectNames =
            new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);

        private readonly TeamFoundationServer server;

        private ProjectCollection(TeamFoundationServer server)
        {
            this.server = server;
        }

        public static ProjectCollection Create(string serverName)
        {
            TeamFoundationServer server = new TeamFoundationServer(serverName);
            server.EnsureAuthenticated();
            return new ProjectCollection(server);
        }

        public bool IsConnected
        {
            get { return server.HasAuthenticated; }
        }

        /// <summary>
        /// The team projects' names, sorted; with showServerName each reads "Name (server)", the
        /// form the project combo boxes show.
        /// </summary>
        public List<string> GetAll(bool showServerName, bool refresh)
        {
            List<string> names;
            lock (ProjectNames)
            {
                if (refresh || !ProjectNames.TryGetValue(server.Name, out names))
                {
                    names = new WorkItemStore(server).Projects.Select(p => p.Name)
                        .OrderBy(n => n, StringComparer.CurrentCultureIgnoreCase).ToList();
                    ProjectNames[server.Name] = names;
                }
            }
            return showServerName ? names.Select(n => n + " (" + server.Name + ")").ToList() : new List<string>(names);
        }
    }
}
