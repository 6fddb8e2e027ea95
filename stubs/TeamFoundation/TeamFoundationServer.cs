/*
 * Stand-in for the Team Foundation Server client (Microsoft.TeamFoundation.Client): a "server" is
 * a local file that keeps its team projects and work items, TeamFoundation\<server>.xml in the
 * user's application data (the server name lower-cased; a URL counts by its host name, so
 * "http://localhost:8080/" is "localhost"). A server with no such file is unknown, as an
 * unreachable one would be. The file is made by hand, as a server is set up by its administrator:
 *   <TeamFoundationServer><Project Name="Test Project" /></TeamFoundationServer>
 * Work items are added to it by WorkItem.Save; the changes checked in against a work item are
 * written into it by hand as <Change ServerItem="$/Project/file.cs">unified diff</Change>.
 */
using System;
using System.IO;

namespace Microsoft.TeamFoundation
{
    public class TeamFoundationInvalidServerNameException : ApplicationException
    {
        public TeamFoundationInvalidServerNameException(string message)
            : base(message)
        {
        }
    }
}

namespace Microsoft.TeamFoundation.Client
{
    public class TeamFoundationServer
    {
        public TeamFoundationServer(string name)
        {
            Name = name;
            string host = (name ?? string.Empty).Trim();
            Uri uri;
            if (Uri.TryCreate(host, UriKind.Absolute, out uri) && !string.IsNullOrEmpty(uri.Host))
            {
                host = uri.Host;
            }
            host = host.ToLowerInvariant();
            foreach (char c in Path.GetInvalidFileNameChars())
            {
                host = host.Replace(c, '_');
            }
            StoreFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                     "TeamFoundation", host + ".xml");
        }

        public string Name { get; private set; }

        /// <summary>The file that holds this server's team projects and work items.</summary>
        public string StoreFile { get; private set; }

        public bool HasAuthenticated { get; private set; }

        public void EnsureAuthenticated()
        {
            if (string.IsNullOrWhiteSpace(Name) || !File.Exists(StoreFile))
            {
                throw new TeamFoundationInvalidServerNameException(
                    "TF30063: The Team Foundation Server " + Name + " does not exist or is not accessible.");
            }
            HasAuthenticated = true;
        }
    }
}
