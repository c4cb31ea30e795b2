// Stands in for Microsoft SQL Server 2000: one client connection speaking TDS ([MS-TDS]): pre-login, login, SQL batches.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServer {
	/// <summary>A SQL error sent to the client as an ERROR token.</summary>
	class SqlError : Exception {
		public int Number;
		public byte Class;

		public SqlError(int number, string message, byte severity = 16) : base(message) {
			Number = number;
			Class = severity;
		}
	}

	class Session {
		/// <summary>TDS 7.2 is reported at login: Mono's SqlClient refuses older servers.</summary>
		public const uint TdsVersion = 0x72090002;

		TcpClient client;
		NetworkStream stream;
		Catalog catalog;
		Dictionary<string, string> logins;
		Batch.State state = new Batch.State();
		string loginDatabase;
		int packetSize = 4096;

		public Session(TcpClient client, Catalog catalog, Dictionary<string, string> logins) {
			this.client = client;
			this.catalog = catalog;
			this.logins = logins;
		}

		public void Run() {
			try {
				using (client) {
					stream = client.GetStream();
					byte type, status;
					byte[] message;
					while ((message = Read(out type, out status)) != null) {
						// A pooled connection taken again asks for a reset: back to the login's database and options.
						if ((status & 0x08) != 0) {
							state = new Batch.State();
							state.Database = loginDatabase;
						}
						switch (type) {
							case 0x12:
								Send(PreLogin());
								break;
							case 0x10:
								Send(Login(message));
								if (state.Database == null) return;
								break;
							case 0x01:
								Send(SqlBatch(message));
								break;
							case 0x06:
								TokenWriter attention = new TokenWriter();
								attention.Done(0x20, 0, 0);
								Send(attention);
								break;
							// RPC requests (type 0x03), which SQL Server 2000 executes, end up in
							// this default branch and get only an error.
							default:
								TokenWriter error = new TokenWriter();
								error.Error(new SqlError(50000, "The SQL Server 2000 stand-in answers SQL batches only, not TDS message type " + type + "."));
								error.Done(0x02, 0, 0);
								Send(error);
								break;
						}
					}
				}
			} catch (IOException) {
			} catch (SocketException) {
			} catch (Exception ex) {
				Console.Error.WriteLine("connection dropped: " + ex);
			}
		}

		/// <summary>Reads one message (its packets up to the one marked end of message); null when the client has gone.</summary>
		byte[] Read(out byte type, out byte status) {
			MemoryStream message = new MemoryStream();
			type = status = 0;
			while (true) {
				byte[] header = ReadBytes(8);
				if (header == null) return null;
				if (message.Length == 0) status = header[1];
				type = header[0];
				int length = (header[2] << 8) | header[3];
				byte[] payload = ReadBytes(length - 8);
				if (payload == null) return null;
				message.Write(payload, 0, payload.Length);
				if ((header[1] & 0x01) != 0) return message.ToArray();
			}
		}

		byte[] ReadBytes(int count) {
			byte[] buffer = new byte[count];
			for (int read = 0; read < count; ) {
				int n = stream.Read(buffer, read, count - read);
				if (n <= 0) return null;
				read += n;
			}
			return buffer;
		}

		/// <summary>Sends the tokens as tabular-result packets of at most the negotiated packet size.</summary>
		void Send(TokenWriter tokens) {
			byte[] data = tokens.ToArray();
			int chunk = packetSize - 8;
			byte id = 1;
			for (int offset = 0; offset < data.Length || offset == 0; offset += chunk) {
				int length = Math.Min(chunk, data.Length - offset);
				bool last = offset + length >= data.Length;
				byte[] packet = new byte[length + 8];
				packet[0] = 0x04;
				packet[1] = (byte)(last ? 1 : 0);
				packet[2] = (byte)((length + 8) >> 8);
				packet[3] = (byte)(length + 8);
				// Every packet carries SPID 51, whatever the connection; SQL Server gives each
				// connection its own SPID.
				packet[5] = 51;
				packet[6] = id++;
				Buffer.BlockCopy(data, offset, packet, 8, length);
				stream.Write(packet, 0, packet.Length);
				if (last) break;
			}
		}

		/// <summary>Answers pre-login: version 8.00.2039 and no encryption support, so the login goes in clear.</summary>
		TokenWriter PreLogin() {
			TokenWriter w = new TokenWriter();
			byte[][] options = { new byte[] { 8, 0, 0x07, 0xF7, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
			int offset = options.Length * 5 + 1;
			for (int i = 0; i < options.Length; i++) {
				w.Byte(i);
				w.UShortBE(offset);
				w.UShortBE(options[i].Length);
				offset += options[i].Length;
			}
			w.Byte(0xFF);
			foreach (byte[] option in options) w.Bytes(option);
			return w;
		}

		/// <summary>Checks a LOGIN7 message against the configured logins and opens the requested database.</summary>
		TokenWriter Login(byte[] m) {
			TokenWriter w = new TokenWriter();
			packetSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(m, 8)));
			string user = LoginString(m, 40);
			string database = LoginString(m, 68);
			byte[] password = new byte[BitConverter.ToUInt16(m, 46) * 2];
			int at = BitConverter.ToUInt16(m, 44);
			for (int i = 0; i < password.Length; i++) {
				int b = m[at + i] ^ 0xA5;
				password[i] = (byte)(((b & 0x0F) << 4) | (b >> 4));
			}

			SqlError refused = null;
			string expected;
			// Logins asking for integrated security are always refused here, while SQL Server 2000
			// accepts Windows authentication.
			if ((m[25] & 0x80) != 0) {
				refused = new SqlError(18452, "Login failed. Windows authentication is not available on this server; use SQL Server authentication.", 14);
			} else if (!logins.TryGetValue(user, out expected) || expected != Encoding.Unicode.GetString(password)) {
				refused = new SqlError(18456, "Login failed for user '" + user + "'.", 14);
			} else if (database != "" && catalog.Find(database) == null) {
				refused = new SqlError(4060, "Cannot open database '" + database + "' requested by the login. The login failed.", 11);
			}
			if (refused != null) {
				w.Error(refused);
				w.Done(0x02, 0, 0);
				return w;
			}

			// When the login names no database, this opens master; SQL Server would open the
			// login's configured default database.
			state.Database = loginDatabase = database == "" ? "master" : catalog.Find(database).Name;
			w.EnvChange(1, state.Database, "master");
			w.Info(5701, "Changed database context to '" + state.Database + "'.");
			w.Collation();
			w.EnvChange(2, "us_english", "");
			w.LoginAck();
			w.EnvChange(4, packetSize.ToString(), packetSize.ToString());
			w.Done(0, 0, 0);
			return w;
		}

		static string LoginString(byte[] m, int at) {
			return Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2);
		}

		/// <summary>Runs a SQL batch; its text follows the ALL_HEADERS block that TDS 7.2 clients send.</summary>
		TokenWriter SqlBatch(byte[] m) {
			TokenWriter w = new TokenWriter();
			int headers = BitConverter.ToInt32(m, 0);
			string text = Encoding.Unicode.GetString(m, headers, m.Length - headers);
			lock (catalog) {
				new Batch(catalog, state, w).Run(text);
			}
			return w;
		}
	}

	/// <summary>Builds the token stream of a response.</summary>
	class TokenWriter {
		MemoryStream data = new MemoryStream();

		public byte[] ToArray() {
			return data.ToArray();
		}

		public void Byte(int b) {
			data.WriteByte((byte)b);
		}

		public void Bytes(byte[] bytes) {
			data.Write(bytes, 0, bytes.Length);
		}

		public void UShort(int v) {
			Bytes(BitConverter.GetBytes((ushort)v));
		}

		public void UShortBE(int v) {
			Byte(v >> 8);
			Byte(v);
		}

		public void Int(int v) {
			Bytes(BitConverter.GetBytes(v));
		}

		/// <summary>B_VARCHAR: a one-byte character count and UCS-2 text.</summary>
		public void BVarChar(string s) {
			Byte(s.Length);
			Bytes(Encoding.Unicode.GetBytes(s));
		}

		/// <summary>US_VARCHAR: a two-byte character count and UCS-2 text.</summary>
		public void UsVarChar(string s) {
			UShort(s.Length);
			Bytes(Encoding.Unicode.GetBytes(s));
		}

		/// <summary>Writes a token whose body (built by the action) is preceded by its two-byte length.</summary>
		void Sized(byte token, Action<TokenWriter> body) {
			TokenWriter inner = new TokenWriter();
			body(inner);
			byte[] bytes = inner.ToArray();
			Byte(token);
			UShort(bytes.Length);
			Bytes(bytes);
		}

		public void EnvChange(int type, string value, string old) {
			Sized(0xE3, w => { w.Byte(type); w.BVarChar(value); w.BVarChar(old); });
		}

		/// <summary>The server's default collation, SQL_Latin1_General_CP1_CI_AS.</summary>
		public void Collation() {
			Sized(0xE3, w => { w.Byte(7); w.Byte(5); w.CollationBytes(); w.Byte(0); });
		}

		public void CollationBytes() {
			Bytes(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 });
		}

		public void LoginAck() {
			Sized(0xAD, w => {
				w.Byte(1);
				w.Byte((int)(Session.TdsVersion >> 24)); w.Byte((int)(Session.TdsVersion >> 16)); w.Byte((int)(Session.TdsVersion >> 8)); w.Byte((int)Session.TdsVersion);
				w.BVarChar("Microsoft SQL Server");
				w.Bytes(new byte[] { 8, 0, 0x07, 0xF7 });
			});
		}

		public void Info(int number, string message) {
			Message(0xAB, number, 0, message);
		}

		public void Error(SqlError error) {
			Message(0xAA, error.Number, error.Class, error.Message);
		}

		void Message(byte token, int number, byte severity, string message) {
			Sized(token, w => {
				w.Int(number);
				w.Byte(1);
				w.Byte(severity);
				w.UsVarChar(message);
				// Every message names the server "(local)" and no procedure; SQL Server puts its
				// own server name here.
				w.BVarChar("(local)");
				w.BVarChar("");
				w.Int(1);
			});
		}

		/// <summary>DONE: status bits 0x01 more, 0x02 error, 0x10 count valid, 0x20 attention acknowledged.</summary>
		public void Done(int status, int command, long count) {
			Byte(0xFD);
			UShort(status);
			UShort(command);
			Bytes(BitConverter.GetBytes(count));
		}

		/// <summary>COLMETADATA and ROW tokens of one result set.</summary>
		public void Result(List<Column> columns, List<object[]> rows) {
			Byte(0x81);
			UShort(columns.Count);
			foreach (Column column in columns) {
				Int(column.Type == "timestamp" ? 80 : 0);
				UShort((column.Nullable ? 0x01 : 0) | (column.Identity ? 0x10 : 0) | 0x08);
				TypeInfo(column);
				BVarChar(column.Name);
			}
			foreach (object[] row in rows) {
				Byte(0xD1);
				for (int i = 0; i < columns.Count; i++) {
					Value(columns[i], row[i]);
				}
			}
		}

		void TypeInfo(Column c) {
			switch (c.Type) {
				case "bigint": case "int": case "smallint": case "tinyint": Byte(0x26); Byte(c.Length); break;
				case "bit": Byte(0x68); Byte(1); break;
				case "decimal": case "numeric": Byte(c.Type == "decimal" ? 0x6A : 0x6C); Byte(c.Length); Byte(c.Precision); Byte(c.Scale); break;
				case "money": case "smallmoney": Byte(0x6E); Byte(c.Length); break;
				case "float": case "real": Byte(0x6D); Byte(c.Length); break;
				case "datetime": case "smalldatetime": Byte(0x6F); Byte(c.Length); break;
				case "uniqueidentifier": Byte(0x24); Byte(16); break;
				case "char": case "varchar": Byte(c.Type == "char" ? 0xAF : 0xA7); UShort(c.Length); CollationBytes(); break;
				case "nchar": case "nvarchar": Byte(c.Type == "nchar" ? 0xEF : 0xE7); UShort(c.Length * 2); CollationBytes(); break;
				case "binary": case "varbinary": case "timestamp": Byte(c.Type == "varbinary" ? 0xA5 : 0xAD); UShort(c.Length); break;
				default:
					Byte(c.Type == "text" ? 0x23 : c.Type == "ntext" ? 0x63 : 0x22);
					Int(c.Type == "ntext" ? 0x7FFFFFFE : 0x7FFFFFFF);
					if (c.Type != "image") CollationBytes();
					Byte(0);
					break;
			}
		}

		/// <summary>Row values of the result sets the server builds: strings, integers and bits, or NULL.</summary>
		void Value(Column c, object value) {
			if (c.Type == "nvarchar") {
				if (value == null) {
					UShort(0xFFFF);
				} else {
					byte[] bytes = Encoding.Unicode.GetBytes((string)value);
					UShort(bytes.Length);
					Bytes(bytes);
				}
			} else if (value == null) {
				Byte(0);
			} else if (c.Type == "bit") {
				Byte(1);
				Byte((bool)value ? 1 : 0);
			} else {
				Byte(4);
				Int((int)value);
			}
		}
	}
}
