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
using System.Collections.Generic;
using System.Net;
using System.Threading;

namespace ExchangeServer
{
    public class Server : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly List<string> requests = new List<string>();

        public Server(int port)
        {
            listener.Prefixes.Add("http://localhost:" + port + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>The paths asked so far, in order.</summary>
        public string[] Requests
        {
            get { lock (requests) return requests.ToArray(); }
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (HttpListenerException)
                {
                    return;
                }
                catch (ObjectDisposedException)
                {
                    return;
                }
                string path = context.Request.Url.AbsolutePath;
                lock (requests) requests.Add(path);
                Console.WriteLine(context.Request.HttpMethod + " " + path);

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
            }
        }

        public void Dispose()
        {
            listener.Close();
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
