/*
 * Stand-in for the vendor's version web service (download.asmx), which the Options form's version
 * status (CYVETO.Framework.WindowsUI.VersionStatus) asks by HTTP GET for
 * <ProductWebServiceURL>/GetLatestVersion?productDownloadID=<id>. On this machine it listens at
 * http://localhost:<port>/download.asmx and answers GetLatestVersion, as an ASMX service answers a
 * GET, with an XML document whose one element holds the latest version: the version given on its
 * command line. Other operations are not found (404). Each request is written to the console and
 * kept in Requests.
 *   VersionService.exe <latest version> [port]     (port 8091 by default)
 */
using System;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using StandIns;

namespace VersionService
{
    public class Server : HttpStandIn
    {
        private readonly string latestVersion;

        public Server(string latestVersion, int port) : base("http://localhost:" + port + "/download.asmx/")
        {
            this.latestVersion = latestVersion;
        }

        protected override string Answer(HttpListenerContext context)
        {
            string operation = context.Request.Url.AbsolutePath.Substring("/download.asmx/".Length);
            if (operation == "GetLatestVersion")
            {
                XDocument reply = new XDocument(new XElement(XName.Get("string", "http://tempuri.org/"), latestVersion));
                byte[] bytes = Encoding.UTF8.GetBytes(reply.ToString(SaveOptions.DisableFormatting));
                context.Response.ContentType = "text/xml; charset=utf-8";
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            }
            else
            {
                context.Response.StatusCode = 404;
            }
            context.Response.Close();
            return operation + context.Request.Url.Query;
        }

        private static void Main(string[] args)
        {
            int port = args.Length > 1 ? int.Parse(args[1]) : 8091;
            using (new Server(args[0], port))
            {
                Console.WriteLine("Version service stand-in on http://localhost:" + port + "/download.asmx, latest version " + args[0]);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
