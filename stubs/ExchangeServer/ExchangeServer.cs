/*
 * Stand-in for an Exchange server's web access on this machine, which the add-in's Exchange test
 * (Options > Exchange Server > Test, MailServer.TestWebConnection) asks for
 * http://<ServerName>/exchange/ and http://<ServerName>/public/. As Exchange does for a request
 * without a login, it answers both (and anything below them) 401 with a Basic challenge, and
 * every other path 404. Each path asked is written to the console and kept in Requests.
 *   ExchangeServer.exe [port]     (port 80 by default, where the setting ServerName "localhost"
 *                                  points; another port is named in the setting: "localhost:8089")
 */
using System;
using System.Net;
using System.Threading;
using StandIns;

namespace ExchangeServer
{
    public class Server : HttpStandIn
    {
        public Server(int port) : base("http://localhost:" + port + "/")
        {
        }

        protected override string Answer(HttpListenerContext context)
        {
            string path = context.Request.Url.AbsolutePath;
            string lower = path.ToLowerInvariant();
            if (lower.StartsWith("/exchange/") || lower.StartsWith("/public/"))
            {
                context.Response.StatusCode = 401;
                context.Response.AddHeader("WWW-Authenticate", "Basic realm=\"localhost\"");
            }
            else
            {
                context.Response.StatusCode = 404;
            }
            context.Response.Close();
            return path;
        }

        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 80;
            using (new Server(port))
            {
                Console.WriteLine("Exchange stand-in on http://localhost:" + port + "/ (/exchange/, /public/)");
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
