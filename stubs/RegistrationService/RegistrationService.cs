/*
 * Stand-in for the vendor's registration web service (a licence server), on this machine at
 * http://localhost:<port>/RegistrationWebService/Registration_v2.asmx, where the setting
 * "CYVETO.Framework.UnitTests.CYVETOWebService.Registration" of the calling program points the
 * SOAP client of CYVETO.Framework.UnitTests. It knows no product and refuses everything: SelectProducts (SOAP 1.1,
 * document/literal, namespace http://tempuri.org/) answers an empty product list, and every other
 * operation a SOAP fault. Each operation asked is written to the console and kept in Requests.
 *   RegistrationService.exe [port]     (port 8090 by default)
 */
using System;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;
using StandIns;

namespace RegistrationService
{
    public class Server : HttpStandIn
    {
        private const string Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        private const string Tempuri = "http://tempuri.org/";

        public Server(int port) : base("http://localhost:" + port + "/RegistrationWebService/")
        {
        }

        protected override string Answer(HttpListenerContext context)
        {
            string operation = "";
            try
            {
                XElement body = XDocument.Load(context.Request.InputStream).Root.Element(XName.Get("Body", Soap));
                foreach (XElement call in body.Elements())
                {
                    operation = call.Name.LocalName;
                    break;
                }
            }
            catch (XmlException)
            {
            }

            XElement answer;
            if (operation == "SelectProducts")
            {
                answer = new XElement(XName.Get("SelectProductsResponse", Tempuri),
                    new XElement(XName.Get("SelectProductsResult", Tempuri)));
            }
            else
            {
                context.Response.StatusCode = 500;
                answer = new XElement(XName.Get("Fault", Soap),
                    new XElement("faultcode", "soap:Client"),
                    new XElement("faultstring", "Refused: no product is registered here."));
            }
            XDocument reply = new XDocument(new XElement(XName.Get("Envelope", Soap),
                new XAttribute(XNamespace.Xmlns + "soap", Soap),
                new XElement(XName.Get("Body", Soap), answer)));
            byte[] bytes = Encoding.UTF8.GetBytes(reply.ToString(SaveOptions.DisableFormatting));
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.Close();
            return operation;
        }

        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8090;
            using (new Server(port))
            {
                Console.WriteLine("Registration service stand-in on http://localhost:" + port + "/RegistrationWebService/Registration_v2.asmx");
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
