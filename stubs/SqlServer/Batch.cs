// Stands in for Microsoft SQL Server 2000: parses one batch and runs the statements nGeneration, SQL-DMO and the setup
// script send. Anything else is answered with a SQL error.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SqlServer {
	/// <summary>A lexical token: Kind is w (word), q (quoted identifier), s (string), n (number) or p (punctuation).</summary>
	class Token {
		public char Kind;
		public string Text;
		public int Start;
		public int End;

		public string Upper {
			get { return Kind == 'w' ? Text.ToUpperInvariant() : null; }
		}
	}

	class Batch {
		/// <summary>What a connection keeps between batches.</summary>
		public class State {
			public string Database;
			public bool FmtOnly;
			public bool NoCount;
		}

		public const string Version = "Microsoft SQL Server 2000 - 8.00.2039 (stand-in speaking TDS on 127.0.0.1)";
		static readonly string[] StatementWords = { "SELECT", "SET", "USE", "EXEC", "EXECUTE", "CREATE", "DROP", "IF", "INSERT", "UPDATE", "DELETE", "DECLARE", "PRINT", "BEGIN", "END", "ALTER", "GRANT", "RETURN", "GO" };
		static readonly string[] ClauseWords = { "FROM", "WHERE", "ORDER", "GROUP", "UNION", "INTO" };
		static readonly Dictionary<string, int> FixedTypes = new Dictionary<string, int> {
			{ "bigint", 8 }, { "int", 4 }, { "smallint", 2 }, { "tinyint", 1 }, { "bit", 1 }, { "money", 8 }, { "smallmoney", 4 }, { "float", 8 },
			{ "real", 4 }, { "datetime", 8 }, { "smalldatetime", 4 }, { "uniqueidentifier", 16 }, { "text", 16 }, { "ntext", 16 }, { "image", 16 },
			{ "timestamp", 8 } };

		Catalog catalog;
		State state;
		TokenWriter writer;
		string text;
		List<Token> tokens;
		int pos;
		int statement;
		int doneCommand = -1;
		long doneCount;
		bool doneCounted;

		/// <summary>The error that ended the batch, if any.</summary>
		public SqlError Failed;

		public Batch(Catalog catalog, State state, TokenWriter writer) {
			this.catalog = catalog;
			this.state = state;
			this.writer = writer;
		}

		/// <summary>Runs the statements in turn; the first error is sent and ends the batch.</summary>
		public void Run(string text) {
			this.text = text;
			try {
				tokens = Tokenize(text);
				while (pos < tokens.Count) {
					if (Punct(";")) continue;
					Flush(true);
					statement = pos;
					Statement();
				}
				if (doneCommand < 0) writer.Done(0, 0, 0);
				Flush(false);
			} catch (SqlError error) {
				Failed = error;
				Flush(true);
				writer.Error(error);
				writer.Done(0x02, 0, 0);
			}
		}

		void Statement() {
			Token t = Peek();
			switch (t.Upper) {
				case "CREATE": pos++; Create(statement == 0, t.Start); break;
				case "USE": pos++; Use(); break;
				case "SET": pos++; Set(); break;
				case "SELECT": pos++; Select(); break;
				case "EXEC": case "EXECUTE": pos++; Exec(); break;
				case "IF": pos++; If(); break;
				case "DROP": pos++; Drop(true); break;
				default:
					// GO separates batches in scripts; the server itself does not know it.
					if (t.Upper == "GO") throw Syntax();
					// A batch may start with a procedure name without EXEC.
					if (statement == 0 && (t.Kind == 'w' || t.Kind == 'q') && !StatementWords.Contains(t.Upper)) {
						Exec();
						break;
					}
					// INSERT, UPDATE, DELETE, DECLARE, PRINT, ALTER, GRANT, BEGIN, RETURN and any
					// other statement not handled above fail here with error 50000, where SQL
					// Server would run them.
					throw Unsupported();
			}
		}

		#region Tokens
		static List<Token> Tokenize(string s) {
			List<Token> list = new List<Token>();
			int i = 0;
			while (i < s.Length) {
				char c = s[i];
				char next = i + 1 < s.Length ? s[i + 1] : '\0';
				if (char.IsWhiteSpace(c)) {
					i++;
					continue;
				}
				if (c == '-' && next == '-') {
					while (i < s.Length && s[i] != '\n') i++;
					continue;
				}
				if (c == '/' && next == '*') {
					int end = s.IndexOf("*/", i + 2);
					i = end < 0 ? s.Length : end + 2;
					continue;
				}
				Token t = new Token();
				t.Start = i;
				if ((c == 'N' || c == 'n') && next == '\'') {
					i++;
					c = '\'';
				}
				if (c == '\'' || c == '[' || c == '"') {
					char close = c == '[' ? ']' : c;
					System.Text.StringBuilder value = new System.Text.StringBuilder();
					for (i++; ; i++) {
						if (i >= s.Length) throw new SqlError(105, "Unclosed quotation mark before the end of the batch.", 15);
						if (s[i] == close) {
							if (i + 1 < s.Length && s[i + 1] == close) {
								i++;
							} else {
								break;
							}
						}
						value.Append(s[i]);
					}
					i++;
					// Double quotes always delimit an identifier here, whatever SET
					// QUOTED_IDENTIFIER says; SQL Server reads them as string delimiters when that
					// option is OFF.
					t.Kind = c == '\'' ? 's' : 'q';
					t.Text = value.ToString();
				} else if (char.IsLetter(c) || c == '_' || c == '@' || c == '#') {
					while (i < s.Length && (char.IsLetterOrDigit(s[i]) || "_@#$".IndexOf(s[i]) >= 0)) i++;
					t.Kind = 'w';
				} else if (char.IsDigit(c)) {
					while (i < s.Length && (char.IsDigit(s[i]) || s[i] == '.')) i++;
					// A binary constant such as 0x1F splits into the number 0 and the word x1F,
					// and 1E5 into 1 and the word E5, where SQL Server reads each as one constant.
					t.Kind = 'n';
				} else {
					i += (c == '<' || c == '>' || c == '!') && (next == '=' || next == '>') ? 2 : 1;
					t.Kind = 'p';
				}
				t.End = i;
				if (t.Text == null) t.Text = s.Substring(t.Start, i - t.Start);
				list.Add(t);
			}
			return list;
		}

		Token Peek() {
			return pos < tokens.Count ? tokens[pos] : null;
		}

		bool Word(string word) {
			if (Peek() == null || Peek().Upper != word) return false;
			pos++;
			return true;
		}

		bool Punct(string p) {
			if (Peek() == null || Peek().Kind != 'p' || Peek().Text != p) return false;
			pos++;
			return true;
		}

		void Expect(string word) {
			if (!Word(word)) throw Syntax();
		}

		void ExpectPunct(string p) {
			if (!Punct(p)) throw Syntax();
		}

		/// <summary>Whether the current statement ends here: end of batch, a semicolon or the first word of a statement.</summary>
		bool AtEnd {
			get { return Peek() == null || (Peek().Kind == 'p' && Peek().Text == ";") || StatementWords.Contains(Peek().Upper); }
		}

		string Name() {
			Token t = Peek();
			if (t == null || (t.Kind != 'w' && t.Kind != 'q')) throw Syntax();
			pos++;
			return t.Text;
		}

		/// <summary>The parts of a name such as db.owner.object; db..object has an empty owner.</summary>
		List<string> QualifiedName() {
			List<string> parts = new List<string> { Name() };
			while (Punct(".")) {
				parts.Add(Peek() != null && Peek().Text == "." ? "" : Name());
			}
			return parts;
		}

		string ObjectName() {
			return QualifiedName().Last();
		}

		/// <summary>The object name inside a string argument such as 'dbo.Orders' or '[dbo].[Orders]'.</summary>
		static string ObjectName(string value) {
			Token last = Tokenize(value ?? "").LastOrDefault(t => t.Kind == 'w' || t.Kind == 'q');
			return last == null ? "" : last.Text;
		}

		int Number() {
			Token t = Peek();
			int value;
			if (t == null || t.Kind != 'n' || !int.TryParse(t.Text, out value)) throw Syntax();
			pos++;
			return value;
		}

		/// <summary>A parenthesized column list; ASC and DESC are accepted.</summary>
		List<string> NameList() {
			List<string> names = new List<string>();
			ExpectPunct("(");
			do {
				names.Add(Name());
				if (!Word("ASC")) Word("DESC");
			} while (Punct(","));
			ExpectPunct(")");
			return names;
		}

		void SkipParens() {
			ExpectPunct("(");
			for (int depth = 1; depth > 0; pos++) {
				if (Peek() == null) throw Syntax();
				if (Peek().Kind == 'p' && Peek().Text == "(") depth++;
				if (Peek().Kind == 'p' && Peek().Text == ")") depth--;
			}
		}

		void SkipToEnd() {
			while (!AtEnd) pos++;
		}

		SqlError Syntax() {
			return new SqlError(102, "Incorrect syntax near '" + (Peek() == null ? "end of batch" : Peek().Text) + "'.", 15);
		}

		SqlError Unsupported() {
			string from = text.Substring(tokens[statement].Start);
			return new SqlError(50000, "The SQL Server 2000 stand-in does not answer this statement: " + (from.Length > 80 ? from.Substring(0, 80) + "..." : from));
		}
		#endregion

		#region Results
		Database CurrentDb {
			get { return catalog.Find(state.Database); }
		}

		Table FindTable(Database db, string name) {
			Table table = db.Find(name);
			if (table == null) throw new SqlError(208, "Invalid object name '" + name + "'.");
			return table;
		}

		/// <summary>The DONE of the statement just run, sent once it is known whether more follow.</summary>
		void Pending(int command, long count = -1) {
			doneCommand = command;
			doneCount = Math.Max(0, count);
			doneCounted = count >= 0 && !state.NoCount;
		}

		void Flush(bool more) {
			if (doneCommand < 0) return;
			writer.Done((more ? 0x01 : 0) | (doneCounted ? 0x10 : 0), doneCommand, doneCount);
			doneCommand = -1;
		}

		/// <summary>Sends a result set; under SET FMTONLY ON only its columns.</summary>
		void Result(List<Column> columns, List<object[]> rows, int command) {
			if (state.FmtOnly) rows.Clear();
			writer.Result(columns, rows);
			Pending(command, rows.Count);
		}

		static Column Col(string name, string type, int length = 4) {
			return new Column(name, type, length);
		}

		static void AddNumbered(List<Column> columns, string prefix) {
			for (int i = 1; i <= 16; i++) columns.Add(Col(prefix + i, "nvarchar", 128));
		}
		#endregion

		#region USE, SET, IF EXISTS, DROP PROCEDURE
		void Use() {
			string name = Name();
			Database db = catalog.Find(name);
			if (db == null) throw new SqlError(911, "Database '" + name + "' does not exist. Make sure that the name is entered correctly.");
			writer.EnvChange(1, db.Name, state.Database);
			writer.Info(5701, "Changed database context to '" + db.Name + "'.");
			state.Database = db.Name;
			Pending(0);
		}

		/// <summary>SET options are accepted; FMTONLY and NOCOUNT change what is sent.</summary>
		void Set() {
			string option = Name().ToUpperInvariant();
			// Assigning a variable with SET @name fails here with error 50000, where SQL Server
			// would assign it.
			if (option.StartsWith("@")) throw Unsupported();
			// Every option name is accepted and only FMTONLY and NOCOUNT have an effect here; SQL
			// Server also applies options such as ANSI_NULLS and QUOTED_IDENTIFIER and rejects
			// names it does not know.
			bool on = false;
			while (!AtEnd) {
				on |= Peek().Upper == "ON";
				pos++;
			}
			if (option == "FMTONLY") state.FmtOnly = on;
			if (option == "NOCOUNT") state.NoCount = on;
			Pending(0);
		}

		/// <summary>IF EXISTS (SELECT * FROM sysobjects WHERE id = object_id(N'name') [AND OBJECTPROPERTY(id, N'IsProcedure') = 1])
		/// followed by a DROP PROCEDURE, the guard generated scripts put before CREATE PROCEDURE.</summary>
		void If() {
			// IF must be followed by EXISTS over a sysobjects query and then by DROP PROCEDURE;
			// other conditions and other guarded statements fail with error 102 or 50000, where
			// SQL Server would run them.
			Expect("EXISTS");
			int open = pos;
			SkipParens();
			List<Token> inner = tokens.GetRange(open + 1, pos - open - 2);
			int objectId = inner.FindIndex(t => t.Upper == "OBJECT_ID");
			if (inner.Count == 0 || inner[0].Upper != "SELECT" || !inner.Exists(t => t.Text.Equals("sysobjects", StringComparison.OrdinalIgnoreCase))
				|| objectId < 0 || objectId + 2 >= inner.Count || inner[objectId + 2].Kind != 's') throw Unsupported();
			Database db = CurrentDb;
			string name = ObjectName(inner[objectId + 2].Text);
			Table table = db.Find(name);
			bool exists = db.HasObject(name);
			if (inner.Exists(t => t.Kind == 's' && t.Text.Equals("IsProcedure", StringComparison.OrdinalIgnoreCase))) exists = db.Procedures.ContainsKey(name);
			if (inner.Exists(t => t.Kind == 's' && t.Text.Equals("IsUserTable", StringComparison.OrdinalIgnoreCase))) exists = table != null && !table.IsView;
			if (inner.Exists(t => t.Kind == 's' && t.Text.Equals("IsView", StringComparison.OrdinalIgnoreCase))) exists = table != null && table.IsView;
			if (!Word("DROP")) throw Unsupported();
			Drop(exists);
		}

		void Drop(bool execute) {
			// DROP TABLE, DROP VIEW and DROP INDEX fail here with error 50000, where SQL Server
			// would remove the object.
			if (!Word("PROCEDURE") && !Word("PROC")) throw Unsupported();
			Database db = CurrentDb;
			do {
				string name = ObjectName();
				if (execute && !db.Procedures.Remove(name)) {
					throw new SqlError(3701, "Cannot drop the procedure '" + name + "': it does not exist in database '" + db.Name + "'.", 11);
				}
			} while (Punct(","));
			Pending(0);
		}
		#endregion

		#region SELECT
		/// <summary>SELECT @@VERSION [AS name], and SELECT [TOP n] columns FROM a table, a view, INFORMATION_SCHEMA.TABLES
		/// or master.dbo.sysdatabases [WHERE comparisons joined by AND, OR, NOT] [ORDER BY columns]. Tables hold no
		/// rows, so they answer with their columns only.</summary>
		void Select() {
			int top = Word("TOP") ? Number() : -1;
			List<string[]> items = SelectList();
			List<Column> all = new List<Column>();
			List<object[]> rows = new List<object[]>();
			if (!Word("FROM")) {
				object[] row = new object[items.Count];
				for (int i = 0; i < items.Count; i++) {
					// Without FROM, only @@VERSION may be selected: SELECT GETDATE() fails here
					// with error 50000 and SELECT 1 already fails in SelectList with error 102,
					// where SQL Server answers both.
					if (items[i][0].ToUpperInvariant() != "@@VERSION") throw Unsupported();
					all.Add(Col(items[i][1] ?? "", "nvarchar", 256));
					row[i] = Version;
				}
				rows.Add(row);
				if (!AtEnd) throw Syntax();
				Result(all, rows, 0xC1);
				return;
			}
			List<string> source = QualifiedName();
			Database db = source.Count < 3 ? CurrentDb : catalog.Find(source[0]);
			if (db == null) throw new SqlError(911, "Database '" + source[0] + "' does not exist. Make sure that the name is entered correctly.");
			string last = source.Last();
			if (last.Equals("TABLES", StringComparison.OrdinalIgnoreCase) && source.Count > 1 && source[source.Count - 2].Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)) {
				foreach (string name in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" }) all.Add(Col(name, "nvarchar", 128));
				// TABLE_SCHEMA is always dbo because owners are not kept; SQL Server gives each
				// object's own owner.
				foreach (Table table in db.Tables) rows.Add(new object[] { db.Name, "dbo", table.Name, table.IsView ? "VIEW" : "BASE TABLE" });
			} else if (last.Equals("sysdatabases", StringComparison.OrdinalIgnoreCase)) {
				// Only name and dbid are answered, where the real sysdatabases also has columns
				// such as crdate, filename and cmptlevel; dbid here is the database's position in
				// the catalog plus one.
				all.Add(Col("name", "nvarchar", 128));
				all.Add(Col("dbid", "int"));
				foreach (Database database in catalog.Databases) rows.Add(new object[] { database.Name, catalog.Databases.IndexOf(database) + 1 });
			} else {
				all = FindTable(db, last).Columns;
			}
			if ((Peek() != null && Peek().Kind == 'q') || (Peek() != null && Peek().Kind == 'w' && !AtEnd && !ClauseWords.Contains(Peek().Upper))) pos++;
			if (Word("WHERE")) {
				Func<object[], bool> where = Or(all);
				rows = rows.Where(where).ToList();
			}
			if (Word("ORDER")) {
				Expect("BY");
				IOrderedEnumerable<object[]> ordered = null;
				do {
					int index = ColumnIndex(all, ObjectName());
					bool descending = Word("DESC");
					if (!descending) Word("ASC");
					Func<object[], object> key = row => row[index];
					ordered = ordered == null ? (descending ? rows.OrderByDescending(key, Comparer) : rows.OrderBy(key, Comparer))
						: (descending ? ordered.ThenByDescending(key, Comparer) : ordered.ThenBy(key, Comparer));
				} while (Punct(","));
				rows = ordered.ToList();
			}
			// GROUP BY, UNION, joins and anything else after the source end here in error 102,
			// where SQL Server would run them.
			if (!AtEnd) throw Syntax();
			if (top >= 0) rows = rows.Take(top).ToList();

			List<Column> columns = new List<Column>();
			List<int> indexes = new List<int>();
			foreach (string[] item in items) {
				if (item[0] == "*") {
					columns.AddRange(all);
					indexes.AddRange(Enumerable.Range(0, all.Count));
				} else {
					int index = ColumnIndex(all, item[0]);
					columns.Add(item[1] == null ? all[index] : all[index].Copy(item[1]));
					indexes.Add(index);
				}
			}
			Result(columns, rows.ConvertAll(row => indexes.Select(i => row[i]).ToArray()), 0xC1);
		}

		/// <summary>Select items as {column, alias}; a column may be qualified (only its last part counts), * means all.</summary>
		List<string[]> SelectList() {
			List<string[]> items = new List<string[]>();
			do {
				string column = "*";
				if (!Punct("*")) {
					column = Name();
					while (Punct(".")) column = Punct("*") ? "*" : Name();
				}
				string alias = null;
				if (Word("AS") || (Peek() != null && (Peek().Kind == 'q' || Peek().Kind == 's' || (Peek().Kind == 'w' && !AtEnd && !ClauseWords.Contains(Peek().Upper))))) {
					alias = Peek().Kind == 's' ? tokens[pos++].Text : Name();
				}
				items.Add(new[] { column, alias });
			} while (Punct(","));
			return items;
		}

		static int ColumnIndex(List<Column> columns, string name) {
			int index = columns.FindIndex(c => Catalog.Same(c.Name, name));
			if (index < 0) throw new SqlError(207, "Invalid column name '" + name + "'.");
			return index;
		}

		static readonly Comparer<object> Comparer = Comparer<object>.Create(Compare);

		/// <summary>Numbers compare as numbers, anything else as text without regard to case; NULL sorts first.</summary>
		static int Compare(object a, object b) {
			if (a == null || b == null) return (a == null ? 0 : 1) - (b == null ? 0 : 1);
			if (a is int && b is int) return ((int)a).CompareTo((int)b);
			// A number compared with text is compared as text, so dbid 10 < '9' holds here because
			// '1' sorts before '9'; SQL Server converts the text to int and finds 10 < 9 false.
			return string.Compare(a.ToString(), b.ToString(), StringComparison.OrdinalIgnoreCase);
		}

		Func<object[], bool> Or(List<Column> columns) {
			Func<object[], bool> left = And(columns);
			while (Word("OR")) {
				Func<object[], bool> a = left, b = And(columns);
				left = row => a(row) || b(row);
			}
			return left;
		}

		Func<object[], bool> And(List<Column> columns) {
			Func<object[], bool> left = Condition(columns);
			while (Word("AND")) {
				Func<object[], bool> a = left, b = Condition(columns);
				left = row => a(row) && b(row);
			}
			return left;
		}

		/// <summary>NOT c, (c), or a comparison (=, &lt;&gt;, !=, &lt;, &gt;, &lt;=, &gt;=) of columns, strings and numbers.</summary>
		Func<object[], bool> Condition(List<Column> columns) {
			if (Word("NOT")) {
				Func<object[], bool> inner = Condition(columns);
				return row => !inner(row);
			}
			if (Punct("(")) {
				Func<object[], bool> inner = Or(columns);
				ExpectPunct(")");
				return inner;
			}
			Func<object[], object> a = Operand(columns);
			string op = Peek() != null && Peek().Kind == 'p' ? Peek().Text : "";
			// LIKE, IN, BETWEEN and IS NULL are not operators here and end in error 102, where SQL
			// Server supports them.
			if (Array.IndexOf(new[] { "=", "<>", "!=", "<", ">", "<=", ">=" }, op) < 0) throw Syntax();
			pos++;
			Func<object[], object> b = Operand(columns);
			return row => {
				object x = a(row), y = b(row);
				if (x == null || y == null) return false;
				int c = Compare(x, y);
				return op == "=" ? c == 0 : op == "<" ? c < 0 : op == ">" ? c > 0 : op == "<=" ? c <= 0 : op == ">=" ? c >= 0 : c != 0;
			};
		}

		Func<object[], object> Operand(List<Column> columns) {
			Token t = Peek();
			if (t != null && t.Kind == 's') {
				pos++;
				return row => t.Text;
			}
			if (t != null && t.Kind == 'n') {
				int value = Number();
				return row => value;
			}
			int index = ColumnIndex(columns, ObjectName());
			return row => row[index];
		}
		#endregion

		#region Procedures
		/// <summary>[EXEC] name arguments: sp_MShelpcolumns, sp_MShelpindex and sp_MStablerefs on a table of the database.</summary>
		void Exec() {
			string name = ObjectName();
			List<string> args = new List<string>();
			while (!AtEnd) {
				Token t = Peek();
				// Signed numbers such as -1 fail here with error 102, and named arguments such as
				// @objname = N'Orders' fail just below; SQL Server accepts both.
				if (t.Kind == 'p') throw Syntax();
				pos++;
				args.Add(t.Upper == "NULL" ? null : t.Text);
				if (!Punct(",")) break;
			}
			if (!AtEnd) throw Syntax();

			Database db = CurrentDb;
			string procedure = name.ToLowerInvariant();
			if (procedure != "sp_mshelpcolumns" && procedure != "sp_mshelpindex" && procedure != "sp_mstablerefs") {
				// Procedures made by CREATE PROCEDURE are kept but never run: calling one fails
				// with error 50000, where SQL Server would run its body.
				if (db.Procedures.ContainsKey(name)) throw new SqlError(50000, "The SQL Server 2000 stand-in keeps procedure '" + name + "' but does not run procedures.");
				throw new SqlError(2812, "Could not find stored procedure '" + name + "'.");
			}
			Table table = db.Find(ObjectName(args.Count > 0 ? args[0] : null));
			if (table == null) throw new SqlError(15009, "The object '" + (args.Count > 0 ? args[0] : "") + "' does not exist in database '" + db.Name + "'.", 11);
			List<Column> columns = new List<Column>();
			List<object[]> rows = new List<object[]>();
			if (procedure == "sp_mshelpcolumns") {
				HelpColumns(table, columns, rows);
			} else if (procedure == "sp_mshelpindex") {
				HelpIndex(table, args.Count > 1 ? args[1] : null, columns, rows);
			} else {
				TableRefs(db, table, args.Count > 2 ? args[2] : "both", columns, rows);
			}
			Result(columns, rows, 0xE0);
		}

		/// <summary>One row per column in column order. col_len: characters for (n)char/(n)varchar, bytes for (var)binary,
		/// else the storage size; col_prec and col_scale are set for decimal and numeric only; col_flags bit 4 marks a
		/// primary key column; text is the default's text, e.g. (getdate()).</summary>
		static void HelpColumns(Table table, List<Column> columns, List<object[]> rows) {
			columns.AddRange(new[] { Col("col_name", "nvarchar", 128), Col("col_id", "int"), Col("col_basetypename", "nvarchar", 128), Col("col_len", "int"),
				Col("col_prec", "int"), Col("col_scale", "int"), Col("col_null", "bit", 1), Col("col_identity", "bit", 1), Col("col_flags", "int"),
				Col("col_defname", "nvarchar", 128), Col("text", "nvarchar", 4000), Col("col_iscomputed", "int") });
			Index key = table.PrimaryKey;
			for (int i = 0; i < table.Columns.Count; i++) {
				Column c = table.Columns[i];
				bool exact = c.Type == "decimal" || c.Type == "numeric";
				rows.Add(new object[] { c.Name, i + 1, c.Type, c.Length, exact ? (object)c.Precision : null, exact ? (object)c.Scale : null, c.Nullable,
					c.Identity, key != null && key.Columns.Exists(k => Catalog.Same(k, c.Name)) ? 4 : 0, c.DefaultName, c.DefaultText, 0 });
			}
		}

		/// <summary>One row per index (or only the named one) with its status bits and key columns IndCol1..16.</summary>
		static void HelpIndex(Table table, string only, List<Column> columns, List<object[]> rows) {
			columns.AddRange(new[] { Col("name", "nvarchar", 128), Col("status", "int"), Col("indid", "int") });
			AddNumbered(columns, "IndCol");
			foreach (Index index in table.Indexes.OrderBy(i => i.Id)) {
				if (only != null && !Catalog.Same(only, index.Name)) continue;
				object[] row = new object[columns.Count];
				row[0] = index.Name;
				row[1] = index.Status;
				row[2] = index.Id;
				index.Columns.ToArray().CopyTo(row, 3);
				rows.Add(row);
			}
		}

		/// <summary>One row per foreign key touching the table (direction 'both'): the referenced table PK_TABLE and its
		/// columns cRefCol1..16, the referencing table FK_TABLE and its columns cKeyCol1..16, and the constraint name.</summary>
		static void TableRefs(Database db, Table table, string direction, List<Column> columns, List<object[]> rows) {
			if (!Catalog.Same(direction, "both")) throw new SqlError(50000, "The SQL Server 2000 stand-in answers sp_MStablerefs for N'both' only.");
			columns.AddRange(new[] { Col("PK_TABLE", "nvarchar", 128), Col("FK_TABLE", "nvarchar", 128) });
			AddNumbered(columns, "cKeyCol");
			AddNumbered(columns, "cRefCol");
			columns.Add(Col("Constraint", "nvarchar", 128));
			foreach (ForeignKey fk in db.Tables.SelectMany(t => t.ForeignKeys)) {
				if (!Catalog.Same(fk.Table, table.Name) && !Catalog.Same(fk.ReferencedTable, table.Name)) continue;
				object[] row = new object[columns.Count];
				row[0] = fk.ReferencedTable;
				row[1] = fk.Table;
				fk.Columns.ToArray().CopyTo(row, 2);
				fk.ReferencedColumns.ToArray().CopyTo(row, 18);
				row[34] = fk.Name;
				rows.Add(row);
			}
		}
		#endregion

		#region CREATE
		void Create(bool first, int start) {
			if (Word("DATABASE")) {
				string name = Name();
				if (catalog.Find(name) != null) throw new SqlError(1801, "Database '" + name + "' already exists.");
				catalog.Databases.Add(new Database(name));
				Pending(0);
				return;
			}
			if (Word("TABLE")) {
				CreateTable();
				return;
			}
			if (Peek() != null && (Peek().Upper == "VIEW" || Peek().Upper == "PROCEDURE" || Peek().Upper == "PROC")) {
				bool view = Word("VIEW");
				if (!first) throw new SqlError(111, "'CREATE " + (view ? "VIEW" : "PROCEDURE") + "' must be the first statement in a query batch.", 15);
				if (!view) pos++;
				string name = ObjectName();
				if (CurrentDb.HasObject(name)) throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
				if (view) {
					CreateView(name);
				} else {
					if (!tokens.Skip(pos).Any(t => t.Upper == "AS")) throw Syntax();
					// The body is kept only as text and no syntax inside it is checked, where SQL
					// Server compiles it when the procedure is created.
					CurrentDb.Procedures[name] = text.Substring(start).Trim();
				}
				pos = tokens.Count;
				Pending(0);
				return;
			}
			bool unique = Word("UNIQUE");
			bool? clustered = Clustered();
			Expect("INDEX");
			string index = Name();
			Expect("ON");
			Table table = FindTable(CurrentDb, ObjectName());
			AddIndex(CurrentDb, table, index, NameList(), unique, clustered ?? false, false, false);
			// Options after the column list, such as WITH FILLFACTOR or ON a filegroup, are
			// skipped unread; SQL Server checks and applies them.
			SkipToEnd();
			Pending(0);
		}

		/// <summary>CREATE VIEW v [(names)] AS SELECT [TOP n] columns FROM one table; what follows the table is not read.</summary>
		void CreateView(string name) {
			List<string> names = Peek() != null && Peek().Text == "(" ? NameList() : null;
			Expect("AS");
			Expect("SELECT");
			if (Word("TOP")) {
				Number();
				Word("PERCENT");
			}
			List<string[]> items = SelectList();
			Expect("FROM");
			Table source = FindTable(CurrentDb, ObjectName());
			Table view = new Table();
			view.Name = name;
			view.IsView = true;
			foreach (string[] item in items) {
				if (item[0] == "*") {
					view.Columns.AddRange(source.Columns.Select(c => c.Copy(c.Name)));
				} else {
					view.Columns.Add(source.Columns[ColumnIndex(source.Columns, item[0])].Copy(item[1] ?? item[0]));
				}
			}
			if (names != null) {
				if (names.Count != view.Columns.Count) throw new SqlError(8158, "'" + name + "' has a column list of a different length than its SELECT.");
				for (int i = 0; i < names.Count; i++) view.Columns[i].Name = names[i];
			}
			CurrentDb.Tables.Add(view);
		}

		void CreateTable() {
			// Only the last part of the name counts, so CREATE TABLE otherdb.dbo.T makes T in the
			// current database with no owner kept; SQL Server would create it in otherdb under
			// that owner.
			string name = ObjectName();
			Database db = CurrentDb;
			if (db.HasObject(name)) throw new SqlError(2714, "There is already an object named '" + name + "' in the database.");
			Table table = new Table();
			table.Name = name;
			db.Tables.Add(table);
			try {
				ExpectPunct("(");
				do {
					string word = Peek() == null ? null : Peek().Upper;
					if (word == "CONSTRAINT" || word == "PRIMARY" || word == "UNIQUE" || word == "FOREIGN" || word == "CHECK") {
						TableConstraint(db, table);
					} else {
						ColumnDefinition(db, table);
					}
				} while (Punct(","));
				ExpectPunct(")");
				// Anything after the closing parenthesis, such as ON a filegroup, is skipped
				// unread, where SQL Server checks and applies it.
				SkipToEnd();
				foreach (ForeignKey fk in table.ForeignKeys) Resolve(db, table, fk);
			} catch {
				db.Tables.Remove(table);
				throw;
			}
			Pending(0);
		}

		/// <summary>name type[(n[, s])] followed by NULL, NOT NULL, IDENTITY[(seed, increment)], ROWGUIDCOL, COLLATE, and
		/// [CONSTRAINT name] DEFAULT, PRIMARY KEY, UNIQUE, [FOREIGN KEY] REFERENCES or CHECK.</summary>
		void ColumnDefinition(Database db, Table table) {
			string name = Name();
			if (table.Find(name) != null) throw new SqlError(2705, "Column name '" + name + "' is specified more than once in table '" + table.Name + "'.");
			Column c = DataType(name, table.Columns.Count + 1);
			table.Columns.Add(c);
			string constraint = null;
			while (true) {
				string word = Peek() == null ? null : Peek().Upper;
				if (Word("NULL")) {
					c.Nullable = true;
				} else if (Word("NOT")) {
					if (!Word("NULL")) {
						Expect("FOR");
						Expect("REPLICATION");
					} else {
						c.Nullable = false;
					}
				} else if (Word("IDENTITY")) {
					// The seed and increment are skipped and not kept; SQL Server stores them with
					// the column.
					if (Peek() != null && Peek().Text == "(") SkipParens();
					c.Identity = true;
					c.Nullable = false;
				} else if (Word("ROWGUIDCOL")) {
					c.RowGuid = true;
				} else if (Word("COLLATE")) {
					// The collation is read and not kept; SQL Server stores it with the column and
					// compares by it.
					Name();
				} else if (Word("CONSTRAINT")) {
					constraint = Name();
					continue;
				} else if (Word("DEFAULT")) {
					c.DefaultName = constraint ?? db.NewName("DF", table.Name + "_" + c.Name);
					c.DefaultText = Expression();
				} else if (Word("PRIMARY")) {
					Expect("KEY");
					AddIndex(db, table, constraint ?? db.NewName("PK", table.Name), new List<string> { c.Name }, true, Clustered(), true, true);
				} else if (Word("UNIQUE")) {
					AddIndex(db, table, constraint ?? db.NewName("UQ", table.Name), new List<string> { c.Name }, true, Clustered(), false, true);
				} else if (word == "FOREIGN" || word == "REFERENCES") {
					if (Word("FOREIGN")) Expect("KEY");
					Expect("REFERENCES");
					References(db, table, constraint, new List<string> { c.Name });
				} else if (Word("CHECK")) {
					// CHECK constraints are read past and not kept, so they never appear in the
					// catalog or reserve their names, unlike SQL Server, which stores them.
					SkipCheck();
				} else {
					break;
				}
				constraint = null;
			}
		}

		Column DataType(string name, int number) {
			string type = Name().ToLowerInvariant();
			List<int> size = new List<int>();
			if (Punct("(")) {
				do {
					size.Add(Number());
				} while (Punct(","));
				ExpectPunct(")");
			}
			if (type == "sysname") {
				type = "nvarchar";
				size = new List<int> { 128 };
			}
			if (type == "dec") type = "decimal";
			if (type == "float" && size.Count > 0 && size[0] <= 24) type = "real";
			if (FixedTypes.ContainsKey(type)) return new Column(name, type, FixedTypes[type]);
			if (type == "char" || type == "varchar" || type == "nchar" || type == "nvarchar" || type == "binary" || type == "varbinary") {
				return new Column(name, type, size.Count > 0 ? size[0] : 1);
			}
			if (type == "decimal" || type == "numeric") {
				Column c = new Column(name, type, 0);
				c.Precision = size.Count > 0 ? size[0] : 18;
				c.Scale = size.Count > 1 ? size[1] : 0;
				c.Length = c.Precision <= 9 ? 5 : c.Precision <= 19 ? 9 : c.Precision <= 28 ? 13 : 17;
				return c;
			}
			// sql_variant and user-defined types also end here with error 2715, though SQL Server
			// 2000 has them.
			throw new SqlError(2715, "Column or parameter #" + number + ": Cannot find data type " + type + ".");
		}

		/// <summary>The text of a DEFAULT expression, kept in parentheses as the server stores it, e.g. (newid()).</summary>
		string Expression() {
			Token first = Peek();
			if (first == null) throw Syntax();
			if (first.Text == "(") {
				SkipParens();
				return text.Substring(first.Start, tokens[pos - 1].End - first.Start);
			}
			if (first.Text == "-" || first.Text == "+") pos++;
			if (Peek() == null || Peek().Kind == 'p') throw Syntax();
			pos++;
			if (Peek() != null && Peek().Text == "(") SkipParens();
			return "(" + text.Substring(first.Start, tokens[pos - 1].End - first.Start) + ")";
		}

		void TableConstraint(Database db, Table table) {
			string constraint = Word("CONSTRAINT") ? Name() : null;
			if (Word("PRIMARY")) {
				Expect("KEY");
				bool? clustered = Clustered();
				AddIndex(db, table, constraint ?? db.NewName("PK", table.Name), NameList(), true, clustered, true, true);
			} else if (Word("UNIQUE")) {
				bool? clustered = Clustered();
				AddIndex(db, table, constraint ?? db.NewName("UQ", table.Name), NameList(), true, clustered, false, true);
			} else if (Word("FOREIGN")) {
				Expect("KEY");
				List<string> columns = NameList();
				Expect("REFERENCES");
				References(db, table, constraint, columns);
			} else if (Word("CHECK")) {
				SkipCheck();
			} else {
				throw Syntax();
			}
		}

		void SkipCheck() {
			if (Word("NOT")) {
				Expect("FOR");
				Expect("REPLICATION");
			}
			SkipParens();
		}

		bool? Clustered() {
			if (Word("CLUSTERED")) return true;
			if (Word("NONCLUSTERED")) return false;
			return null;
		}

		/// <summary>An index, or the index of a PRIMARY KEY or UNIQUE constraint. A primary key is clustered unless
		/// another index already is; the clustered index has indid 1, the others 2 and up.</summary>
		void AddIndex(Database db, Table table, string name, List<string> columns, bool unique, bool? clustered, bool primaryKey, bool constraint) {
			if (primaryKey && table.PrimaryKey != null) throw new SqlError(8110, "Cannot add multiple PRIMARY KEY constraints to table '" + table.Name + "'.");
			if (constraint ? db.HasObject(name) : table.Indexes.Exists(i => Catalog.Same(i.Name, name))) {
				throw new SqlError(constraint ? 2714 : 1913, "There is already an object or index named '" + name + "' on table '" + table.Name + "'.");
			}
			bool hasClustered = table.Indexes.Exists(i => i.IsClustered);
			Index index = new Index();
			index.Name = name;
			index.IsUnique = unique;
			index.IsClustered = clustered ?? (primaryKey && !hasClustered);
			index.IsPrimaryKey = primaryKey;
			index.IsConstraint = constraint;
			if (index.IsClustered && hasClustered) throw new SqlError(1902, "Cannot create more than one clustered index on table '" + table.Name + "'.");
			index.Id = index.IsClustered ? 1 : Math.Max(2, table.Indexes.Select(i => i.Id + 1).DefaultIfEmpty(2).Max());
			foreach (string columnName in columns) {
				Column c = table.Find(columnName);
				if (c == null) throw new SqlError(1911, "Column name '" + columnName + "' does not exist in the target table.");
				index.Columns.Add(c.Name);
				if (primaryKey) c.Nullable = false;
			}
			table.Indexes.Add(index);
		}

		/// <summary>REFERENCES table [(columns)] [ON DELETE|UPDATE CASCADE|NO ACTION] [NOT FOR REPLICATION]; checked once the
		/// table is complete, so a table may reference itself.</summary>
		void References(Database db, Table table, string constraint, List<string> columns) {
			ForeignKey fk = new ForeignKey();
			fk.Table = table.Name;
			fk.Columns = columns;
			fk.ReferencedTable = ObjectName();
			if (Peek() != null && Peek().Text == "(") fk.ReferencedColumns = NameList();
			// ON DELETE and ON UPDATE actions are read and not kept; SQL Server stores and
			// enforces them.
			while (Word("ON")) {
				if (!Word("DELETE")) Expect("UPDATE");
				if (!Word("CASCADE")) {
					Expect("NO");
					Expect("ACTION");
				}
			}
			if (Word("NOT")) {
				Expect("FOR");
				Expect("REPLICATION");
			}
			fk.Name = constraint ?? db.NewName("FK", table.Name + "_" + fk.ReferencedTable);
			if (db.HasObject(fk.Name)) throw new SqlError(2714, "There is already an object named '" + fk.Name + "' in the database.");
			table.ForeignKeys.Add(fk);
		}

		/// <summary>Checks a foreign key: the referenced table, the columns on both sides, and that the referenced columns
		/// are its primary key (the default) or a unique constraint or index.</summary>
		static void Resolve(Database db, Table table, ForeignKey fk) {
			Table target = db.Find(fk.ReferencedTable);
			if (target == null || target.IsView) throw new SqlError(1767, "Foreign key '" + fk.Name + "' references invalid table '" + fk.ReferencedTable + "'.");
			fk.ReferencedTable = target.Name;
			if (fk.ReferencedColumns.Count == 0) {
				if (target.PrimaryKey == null) throw new SqlError(1773, "Foreign key '" + fk.Name + "' refers to table '" + target.Name + "', which has no primary key.");
				fk.ReferencedColumns = new List<string>(target.PrimaryKey.Columns);
			}
			if (fk.ReferencedColumns.Count != fk.Columns.Count) throw new SqlError(8139, "Foreign key '" + fk.Name + "' has a different number of referencing and referenced columns.");
			for (int i = 0; i < fk.Columns.Count; i++) {
				Column key = table.Find(fk.Columns[i]), referenced = target.Find(fk.ReferencedColumns[i]);
				if (key == null) throw new SqlError(1769, "Foreign key '" + fk.Name + "' references invalid column '" + fk.Columns[i] + "' in referencing table '" + table.Name + "'.");
				if (referenced == null) throw new SqlError(1770, "Foreign key '" + fk.Name + "' references invalid column '" + fk.ReferencedColumns[i] + "' in referenced table '" + target.Name + "'.");
				fk.Columns[i] = key.Name;
				fk.ReferencedColumns[i] = referenced.Name;
			}
			if (!target.Indexes.Exists(i => i.IsUnique && i.Columns.Count == fk.ReferencedColumns.Count && i.Columns.All(c => fk.ReferencedColumns.Contains(c)))) {
				throw new SqlError(1776, "No primary key or unique constraint of table '" + target.Name + "' matches the columns of foreign key '" + fk.Name + "'.");
			}
		}
		#endregion
	}
}
