// Stands in for Microsoft SQL Server 2000: starts the TDS listener on 127.0.0.1 over the databases of a T-SQL script.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServer {
	/// <summary>
	/// Loads the script into a catalog, reads the port and login: entries from app settings, then
	/// serves each loopback TCP connection on its own background thread.
	/// </summary>
	class Program {
		/// <summary>Usage: SqlServer.exe script.sql [port]. The port and the logins come from SqlServer.exe.config.</summary>
		static int Main(string[] args) {
			if (args.Length < 1) {
				Console.Error.WriteLine("usage: SqlServer.exe <script.sql> [port]");
				return 2;
			}
			Catalog catalog = new Catalog();
			try {
				catalog.Load(File.ReadAllText(args[0]));
			} catch (Exception ex) {
				Console.Error.WriteLine(args[0] + ": " + ex.Message);
				return 1;
			}

			int port = int.Parse(args.Length > 1 ? args[1] : ConfigurationManager.AppSettings["Port"] ?? "1433");
			Dictionary<string, string> logins = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
			foreach (string key in ConfigurationManager.AppSettings.AllKeys) {
				if (key.StartsWith("login:", StringComparison.OrdinalIgnoreCase)) {
					logins[key.Substring(6)] = ConfigurationManager.AppSettings[key];
				}
			}

			TcpListener listener = new TcpListener(IPAddress.Loopback, port);
			listener.Start();
			Console.WriteLine("SQL Server 2000 stand-in listening on 127.0.0.1:" + port + " (databases: " + string.Join(", ", catalog.DatabaseNames()) + ")");
			while (true) {
				TcpClient client = listener.AcceptTcpClient();
				Session session = new Session(client, catalog, logins);
				Thread thread = new Thread(session.Run);
				thread.IsBackground = true;
				thread.Start();
			}
		}
	}
}
