// Stands in for Visual SourceSafe's COM automation library (SourceSafeTypeLib): a SourceSafe database kept in plain files.
//
// A database is the folder that holds its srcsafe.ini (the file's content is not read; the folder's name is the database's name):
//   srcsafe.ini       makes the folder a database
//   users.txt         one user a line: name=password (the password may be empty; names compare without case)
//   data/             the root project $/; every folder under it is a sub-project, unless it holds a file named 1:
//   data/.../<name>/  a file of that project: its versions 1, 2, ... (the highest is the latest), a file "binary" when it is
//                     kept as binary, and checkouts.txt: one checkout a line,
//                     user TAB machine TAB date ("o" format) TAB version TAB local file TAB comment
//   workfolders.txt   the users' working folders, one a line: user TAB item spec ($/...) TAB local folder
// A new database needs only srcsafe.ini and users.txt; a project is made by making its folder under data/.
using System;
using System.IO;

namespace SourceSafeTypeLib {
	public class VSSDatabase {
		internal string folder;
		string ini, user;

		/// <summary> Opens the database whose srcsafe.ini (or its folder) is given; "" opens the one in SSDIR. </summary>
		public void Open(string SrcSafeIni, string Username, string Password) {
			if (SrcSafeIni == "") SrcSafeIni = Environment.GetEnvironmentVariable("SSDIR") ?? "";
			SrcSafeIni = SrcSafeIni.Replace('\\', Path.DirectorySeparatorChar);
			if (Directory.Exists(SrcSafeIni)) SrcSafeIni = Path.Combine(SrcSafeIni, "srcsafe.ini");
			if (!File.Exists(SrcSafeIni)) throw new FileNotFoundException("No SourceSafe database at '" + SrcSafeIni + "'.");
			if (Username == "") Username = Environment.UserName;
			string dir = Path.GetDirectoryName(Path.GetFullPath(SrcSafeIni));
			foreach (string line in File.ReadAllLines(Path.Combine(dir, "users.txt"))) {
				if (line.StartsWith(Username + "=", StringComparison.OrdinalIgnoreCase) && line.Substring(Username.Length + 1) == Password) {
					ini = Path.GetFullPath(SrcSafeIni);
					folder = dir;
					user = Username;
					Directory.CreateDirectory(Path.Combine(folder, "data"));
					return;
				}
			}
			throw new UnauthorizedAccessException("Invalid SourceSafe username or password.");
		}

		public string DatabaseName {
			get {
				return Path.GetFileName(folder);
			}
		}

		public string SrcSafeIni {
			get {
				return ini;
			}
		}

		public string Username {
			get {
				return user;
			}
		}

		/// <summary> The file or project at a spec such as $/Project/File.txt (backslashes allowed). </summary>
		public VSSItem get_VSSItem(string Spec, bool Deleted) {
			if (folder == null) throw new InvalidOperationException("The SourceSafe database is not open.");
			string spec = Spec.Replace('\\', '/').TrimEnd('/');
			if (spec != "$" && !spec.StartsWith("$/")) throw new ArgumentException("'" + Spec + "' is not a SourceSafe path.");
			VSSItem item = new VSSItem(this, spec == "$" ? "$/" : spec);
			if (!Directory.Exists(item.dir)) throw new FileNotFoundException("'" + Spec + "' is not an existing file or project.");
			return item;
		}
	}
}
