/*
 * Base class for the test helpers. It gathers error text in a StringWriter over a StringBuilder,
 * which subclasses write to and callers read back as one string. It also checks whether a product
 * name is listed by the registration service.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Configuration;
using System.IO;
using System.Text;

using Microsoft.CSharp;
using CYVETO.Framework.UnitTests.CYVETOWebService;

namespace CYVETO.Framework.UnitTests
{
	public class BaseTester
	{
		/// <summary>
		/// Both initializers are replaced in the constructor. Only the writer built over
		/// _errorBuilder is used afterwards, so the builder and the writer must stay paired.
		/// </summary>
		private StringBuilder _errorBuilder = new StringBuilder();
		private StringWriter _errorWriter = new StringWriter();

		public BaseTester()
		{
			_errorBuilder = new StringBuilder();
			_errorWriter = new StringWriter(_errorBuilder);
		}

		public string ErrorMessage
		{
			get 
			{
				return _errorWriter.ToString();
			}
		}

		protected TextWriter ErrorWriter
		{
			get 
			{
				return _errorWriter;
			}
		}

		/// <summary>
		/// Empties the shared builder, which also empties ErrorMessage, because the writer writes
		/// into that same builder.
		/// </summary>
		protected void ClearError()
		{
			_errorBuilder.Remove(0, _errorBuilder.Length);
		}

		/// <summary>
		/// Returns an empty string when the service lists at least one product for the name, and an
		/// explanatory message otherwise. A failed service call throws instead of returning.
		/// </summary>
		public string CheckProductName(string productName)
		{
			// The calling program's setting, named as for a web reference, points the service
			// elsewhere. It is read first: under Mono, making the client hands the configuration
			// over to System.Web's, which does not hold it.
			string url = ConfigurationManager.AppSettings["CYVETO.Framework.UnitTests.CYVETOWebService.Registration"];
			Registration cyveto_service = new Registration();
			// PreAuthenticate sends the credentials with the first request instead of waiting for
			// an authentication challenge.
			cyveto_service.PreAuthenticate = true;
			cyveto_service.Url = url ?? "http://webservices.example/RegistrationWebService/Registration_v2.asmx";
			cyveto_service.Credentials = new System.Net.NetworkCredential("<username>", "<password>", "<domain>");
			// Uses the system's default proxy settings; when a proxy is present, it authenticates
			// with the current user's credentials.
			cyveto_service.Proxy = System.Net.WebProxy.GetDefaultProxy();
			if (cyveto_service.Proxy != null)
			{
				cyveto_service.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
			}			

			if (cyveto_service.SelectProducts(productName, "AUD").Length < 1)
			{
				return "The product name '" + productName + "' is not listed in the corporate database products table." + 
					Environment.NewLine + 
					"CYVETO Registration requires a consistent product name listed in the products table to allow clients to register their product.";
			}

			return string.Empty;
		}
	}
}
