/*
 * What the HTTP stand-ins on this machine (ExchangeServer, RegistrationService, VersionService)
 * share, compiled into each: an HttpListener on one prefix, served on a background thread. Each
 * request goes to Answer, which answers it; what Answer gives back is written to the console and
 * kept in Requests.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading;

namespace StandIns
{
    public abstract class HttpStandIn : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly List<string> requests = new List<string>();

        protected HttpStandIn(string prefix)
        {
            listener.Prefixes.Add(prefix);
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>What was asked so far, in order.</summary>
        public string[] Requests
        {
            get { lock (requests) return requests.ToArray(); }
        }

        /// <summary>Answers the request, closing the response, and says what was asked.</summary>
        protected abstract string Answer(HttpListenerContext context);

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
                string asked = Answer(context);
                lock (requests) requests.Add(asked);
                Console.WriteLine(asked);
            }
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
