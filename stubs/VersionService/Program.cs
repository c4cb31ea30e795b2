// Stands in for the vendor's version web service (Version.asmx): a SOAP 1.1 endpoint on 127.0.0.1 answering
// Compare(version) and Location() as the program's proxy VersionService/Version.vb calls them, from App.config.
using System;
using System.Configuration;
using System.Net;
using System.Text;
using System.Xml;

namespace VersionService {
	public class Program {
		const string Namespace = "http://tempuri.org/norleZo.Corporation.Web.UI.Help/Version";
		const string SoapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";

		static string NewestVersion;
		static string DownloadLocation;

		public static int Main(string[] args) {
			string port = args.Length > 0 ? args[0] : ConfigurationManager.AppSettings["Port"];
			NewestVersion = ConfigurationManager.AppSettings["NewestVersion"];
			DownloadLocation = ConfigurationManager.AppSettings["DownloadLocation"];
			if (Parse(NewestVersion) == null) {
				Console.Error.WriteLine("NewestVersion in the settings is not a version number: " + NewestVersion);
				return 1;
			}

			HttpListener listener = new HttpListener();
			listener.Prefixes.Add("http://127.0.0.1:" + int.Parse(port) + "/");
			listener.Start();
			Console.WriteLine("Version service listening on http://127.0.0.1:" + port + "/Version.asmx (newest " + NewestVersion + ")");
			while (true) {
				HttpListenerContext context = listener.GetContext();
				try {
					Answer(context);
				} catch (Exception ex) {
					Console.Error.WriteLine(ex.Message);
				} finally {
					context.Response.Close();
				}
			}
		}

		static void Answer(HttpListenerContext context) {
			string action = (context.Request.Headers["SOAPAction"] ?? "").Trim('"');
			string result;
			try {
				// Only POST is answered here, while an ASP.NET .asmx service also answers a GET
				// with its help page or, with ?WSDL, its service description.
				if (context.Request.HttpMethod != "POST") {
					throw new ApplicationException("Only SOAP 1.1 POST requests are answered.");
				}
				XmlDocument request = new XmlDocument();
				request.Load(context.Request.InputStream);
				XmlNamespaceManager names = new XmlNamespaceManager(request.NameTable);
				names.AddNamespace("soap", SoapNamespace);
				names.AddNamespace("v", Namespace);
				if (action == Namespace + "/Compare") {
					XmlNode version = request.SelectSingleNode("/soap:Envelope/soap:Body/v:Compare/v:version", names);
					result = Compare(version == null ? null : version.InnerText) ? "true" : "false";
				} else if (action == Namespace + "/Location") {
					result = DownloadLocation;
				} else {
					throw new ApplicationException("Unknown SOAPAction: " + action);
				}
			} catch (Exception ex) {
				Write(context.Response, 500, "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" + Escape(ex.Message) + "</faultstring><detail /></soap:Fault>");
				return;
			}
			string method = action.Substring(action.LastIndexOf('/') + 1);
			Write(context.Response, 200, "<" + method + "Response xmlns=\"" + Namespace + "\"><" + method + "Result>" + Escape(result) + "</" + method + "Result></" + method + "Response>");
		}

		/// <summary>True when the version asked is the newest (or newer): the program then reports no update.</summary>
		static bool Compare(string version) {
			int[] asked = Parse(version);
			if (asked == null) {
				throw new ApplicationException("Not a version number: " + version);
			}
			int[] newest = Parse(NewestVersion);
			for (int i = 0; i < 4; i++) {
				if (asked[i] != newest[i]) {
					return asked[i] > newest[i];
				}
			}
			return true;
		}

		/// <summary>The leading major.minor.build.revision numbers of a version ("1.2" is 1.2.0.0; "+commit" suffixes are ignored).</summary>
		static int[] Parse(string version) {
			if (version == null) {
				return null;
			}
			int[] parts = new int[4];
			int part = 0;
			int digits = 0;
			foreach (char c in version.Trim()) {
				if (char.IsDigit(c) && digits < 9) {
					parts[part] = parts[part] * 10 + (c - '0');
					digits++;
				} else if (c == '.' && digits > 0 && part < 3) {
					part++;
					digits = 0;
				} else {
					break;
				}
			}
			return digits > 0 ? parts : null;
		}

		static string Escape(string text) {
			return System.Security.SecurityElement.Escape(text ?? "");
		}

		static void Write(HttpListenerResponse response, int status, string body) {
			byte[] bytes = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"" + SoapNamespace + "\"><soap:Body>" + body + "</soap:Body></soap:Envelope>");
			response.StatusCode = status;
			response.ContentType = "text/xml; charset=utf-8";
			response.ContentLength64 = bytes.Length;
			response.OutputStream.Write(bytes, 0, bytes.Length);
		}
	}
}
