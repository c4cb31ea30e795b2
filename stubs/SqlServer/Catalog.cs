// Stands in for Microsoft SQL Server 2000: the catalog of databases, tables, views, keys, indexes and procedures.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace SqlServer {
	/// <summary>All databases of the server; master always exists and is every login's default database.</summary>
	class Catalog {
		public List<Database> Databases = new List<Database>();

		public Catalog() {
			Databases.Add(new Database("master"));
		}

		public Database Find(string name) {
			return Databases.Find(d => Same(d.Name, name));
		}

		public List<string> DatabaseNames() {
			return Databases.ConvertAll(d => d.Name);
		}

		/// <summary>Runs a script of GO-separated batches, as the setup script of the server.</summary>
		public void Load(string script) {
			Batch.State state = new Batch.State();
			state.Database = "master";
			string[] batches = Regex.Split(script, @"^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
			int line = 1;
			foreach (string text in batches) {
				Batch batch = new Batch(this, state, new TokenWriter());
				batch.Run(text);
				string leading = text.Substring(0, text.Length - text.TrimStart().Length);
				if (batch.Failed != null) throw new Exception("batch at line " + (line + leading.Count(c => c == '\n')) + ": " + batch.Failed.Message);
				line += text.Count(c => c == '\n');
			}
		}

		public static bool Same(string a, string b) {
			return string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
		}
	}

	class Database {
		public string Name;
		public List<Table> Tables = new List<Table>();
		public Dictionary<string, string> Procedures = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

		public Database(string name) {
			Name = name;
		}

		public Table Find(string name) {
			return Tables.Find(t => Catalog.Same(t.Name, name));
		}

		/// <summary>Whether any table, view, constraint or procedure already has the name.</summary>
		public bool HasObject(string name) {
			if (Find(name) != null || Procedures.ContainsKey(name)) {
				return true;
			}
			foreach (Table table in Tables) {
				if (table.Indexes.Exists(i => i.IsConstraint && Catalog.Same(i.Name, name)) || table.ForeignKeys.Exists(f => Catalog.Same(f.Name, name))
					|| table.Columns.Exists(c => Catalog.Same(c.DefaultName, name))) {
					return true;
				}
			}
			return false;
		}

		/// <summary>A constraint name of the form PREFIX_table_n that is not yet used.</summary>
		public string NewName(string prefix, string table) {
			string name = prefix + "_" + table;
			for (int i = 2; HasObject(name); i++) {
				name = prefix + "_" + table + "_" + i;
			}
			return name;
		}
	}

	class Table {
		public string Name;
		public bool IsView;
		public List<Column> Columns = new List<Column>();
		public List<Index> Indexes = new List<Index>();
		public List<ForeignKey> ForeignKeys = new List<ForeignKey>();

		public Column Find(string name) {
			return Columns.Find(c => Catalog.Same(c.Name, name));
		}

		public Index PrimaryKey {
			get { return Indexes.Find(i => i.IsPrimaryKey); }
		}
	}

	/// <summary>A column of a table or of a result set. Length is in characters for (n)char/(n)varchar, in bytes for
	/// (var)binary and the storage size for the other types; Precision and Scale are kept for decimal and numeric.</summary>
	class Column {
		public string Name;
		public string Type;
		public int Length;
		public int Precision;
		public int Scale;
		public bool Nullable = true;
		public bool Identity;
		public int Seed = 1;
		public int Increment = 1;
		public bool RowGuid;
		public string DefaultText;
		public string DefaultName;

		public Column(string name, string type, int length) {
			Name = name;
			Type = type;
			Length = length;
		}

		public Column Copy(string name) {
			Column column = (Column)MemberwiseClone();
			column.Name = name;
			column.DefaultText = null;
			column.DefaultName = null;
			return column;
		}
	}

	class Index {
		public string Name;
		public List<string> Columns = new List<string>();
		public bool IsUnique;
		public bool IsClustered;
		public bool IsPrimaryKey;
		public bool IsConstraint;
		public int Id;

		/// <summary>sysindexes-style status bits: 2 unique, 16 clustered, 2048 primary key (with 16384), 4096 unique
		/// constraint. The program counts 18450 (clustered primary key) and 4098 (unique constraint) as unique.</summary>
		public int Status {
			get {
				int status = IsUnique ? 2 : 0;
				if (IsClustered) status |= 16;
				if (IsPrimaryKey) status |= 2048 | 16384;
				else if (IsConstraint) status |= 4096;
				return status;
			}
		}
	}

	class ForeignKey {
		public string Name;
		public string Table;
		public List<string> Columns = new List<string>();
		public string ReferencedTable;
		public List<string> ReferencedColumns = new List<string>();
	}
}
