// Stands in for Visual SourceSafe's COM automation library (SourceSafeTypeLib): its items, item lists and checkouts,
// kept in the files that VSSDatabase.cs describes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace SourceSafeTypeLib {
	public interface IVSSItems : IEnumerable {
	}

	class VSSItems : List<VSSItem>, IVSSItems {
	}

	public class VSSItem {
		// The flags read here, with the values nSafe's enums give them.
		const int DeleteLocal = 1 << 19, FileType = 3 << 20, BinaryType = 2 << 20;

		VSSDatabase db;
		string spec;
		internal string dir;

		internal VSSItem(VSSDatabase db, string spec) {
			this.db = db;
			this.spec = spec;
			dir = Path.Combine(db.folder, "data" + spec.Substring(1).Replace('/', Path.DirectorySeparatorChar));
		}

		string Version(int number) {
			return Path.Combine(dir, number.ToString());
		}

		int Latest {
			get {
				int number = 0;
				while (File.Exists(Version(number + 1))) number++;
				return number;
			}
		}

		string CheckoutsFile {
			get {
				return Path.Combine(dir, "checkouts.txt");
			}
		}

		bool Mine(string user) {
			return string.Equals(user, db.Username, StringComparison.OrdinalIgnoreCase);
		}

		public bool Binary {
			get {
				return File.Exists(Path.Combine(dir, "binary"));
			}
		}

		public bool Deleted {
			get {
				return false;
			}
		}

		/// <summary> 0 for a project, 1 for a file. </summary>
		public int Type {
			get {
				return File.Exists(Version(1)) ? 1 : 0;
			}
		}

		public string Name {
			get {
				return spec.Substring(spec.LastIndexOf('/') + 1);
			}
			set {
				VSSItem renamed = new VSSItem(db, spec.Substring(0, spec.LastIndexOf('/') + 1) + value);
				Directory.Move(dir, renamed.dir);
				spec = renamed.spec;
				dir = renamed.dir;
			}
		}

		public VSSItem Parent {
			get {
				if (spec == "$/") return null;
				return new VSSItem(db, spec.LastIndexOf('/') == 1 ? "$/" : spec.Substring(0, spec.LastIndexOf('/')));
			}
		}

		/// <summary> 0 when nobody has the file checked out, 1 when only others have, 2 when the current user has. </summary>
		public int IsCheckedOut {
			get {
				int status = 0;
				foreach (VSSCheckout checkout in Checkouts) {
					if (Mine(checkout.Username)) return 2;
					status = 1;
				}
				return status;
			}
		}

		/// <summary> The current user's working folder: the one set for the item, else the parent's one plus the name. </summary>
		public string LocalSpec {
			get {
				string key = db.Username + "\t" + spec + "\t", file = Path.Combine(db.folder, "workfolders.txt");
				if (File.Exists(file)) {
					foreach (string line in File.ReadAllLines(file)) {
						if (line.StartsWith(key, StringComparison.OrdinalIgnoreCase)) return line.Substring(key.Length);
					}
				}
				string parent = spec == "$/" ? "" : Parent.LocalSpec;
				return parent == "" ? "" : Path.Combine(parent, Name);
			}
			set {
				string key = db.Username + "\t" + spec + "\t", file = Path.Combine(db.folder, "workfolders.txt");
				List<string> lines = new List<string>(File.Exists(file) ? File.ReadAllLines(file) : new string[0]);
				lines.RemoveAll(line => line.StartsWith(key, StringComparison.OrdinalIgnoreCase));
				if (value != "") lines.Add(key + value);
				File.WriteAllLines(file, lines.ToArray());
			}
		}

		// A project's local path is its folder; a file's is the file, or a folder to put it in unless it ends in the file's name.
		// Backslashes are separators, as in the callers' Windows paths.
		string Target(string local) {
			local = (local == "" ? LocalSpec : local).Replace('\\', Path.DirectorySeparatorChar);
			if (local == "") throw new InvalidOperationException("No working folder is set for " + spec + ".");
			if (Type == 0 || !Directory.Exists(local) && string.Equals(Path.GetFileName(local), Name, StringComparison.OrdinalIgnoreCase)) return local;
			return Path.Combine(local, Name);
		}

		void CopyOut(string local, FileAttributes attributes) {
			Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(local)));
			if (File.Exists(local)) File.SetAttributes(local, FileAttributes.Normal);
			File.Copy(Version(Latest), local, true);
			File.SetAttributes(local, attributes);
		}

		/// <summary> Copies the latest version out read-only (a project's files into its folder); Local becomes the path written. </summary>
		public void Get(ref string Local, int iFlags) {
			Local = Target(Local);
			if (Type == 1) {
				CopyOut(Local, FileAttributes.ReadOnly);
				return;
			}
			Directory.CreateDirectory(Local);
			foreach (VSSItem item in get_Items(false)) {
				string local = Path.Combine(Local, item.Name);
				item.Get(ref local, iFlags);
			}
		}

		/// <summary> Copies the latest version out writable and records the current user's checkout (a project: each of its files). </summary>
		public void Checkout(string Comment, string Local, int iFlags) {
			Local = Target(Local);
			if (Type == 0) {
				foreach (VSSItem item in get_Items(false)) item.Checkout(Comment, Path.Combine(Local, item.Name), iFlags);
				return;
			}
			if (IsCheckedOut != 0) throw new InvalidOperationException(spec + " is already checked out.");
			CopyOut(Local, FileAttributes.Normal);
			string[] fields = { db.Username, Environment.MachineName, DateTime.Now.ToString("o"), Latest.ToString(), Local, Comment.Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' ') };
			File.AppendAllText(CheckoutsFile, string.Join("\t", fields) + Environment.NewLine);
		}

		/// <summary> Stores the local file as a new version, ends the current user's checkout and leaves the file read-only. </summary>
		public void Checkin(string Comment, string Local, int iFlags) {
			if (Type == 0) {
				foreach (VSSItem item in get_Items(false)) {
					if (item.Type == 0 || item.IsCheckedOut == 2) item.Checkin(Comment, Local == "" ? "" : Path.Combine(Local, item.Name), iFlags);
				}
				return;
			}
			if (IsCheckedOut != 2) throw new InvalidOperationException(spec + " is not checked out by " + db.Username + ".");
			if (Local == "") {
				foreach (VSSCheckout checkout in Checkouts) if (Mine(checkout.Username)) Local = checkout.LocalSpec;
			}
			Local = Target(Local);
			File.Copy(Local, Version(Latest + 1));
			File.WriteAllLines(CheckoutsFile, new List<string>(File.ReadAllLines(CheckoutsFile)).FindAll(line => !Mine(line.Split('\t')[0])).ToArray());
			File.SetAttributes(Local, FileAttributes.ReadOnly);
			if ((iFlags & DeleteLocal) != 0) File.Delete(Local);
		}

		/// <summary> Stores a local file as a new file of this project, as binary when asked or when it holds a zero byte. </summary>
		public void Add(string Local, string Comment, int iFlags) {
			if (Type != 0) throw new InvalidOperationException(spec + " is a file, not a project.");
			byte[] content = File.ReadAllBytes(Local);
			VSSItem item = new VSSItem(db, spec.TrimEnd('/') + "/" + Path.GetFileName(Local));
			if (Directory.Exists(item.dir)) throw new IOException(item.spec + " already exists.");
			Directory.CreateDirectory(item.dir);
			File.WriteAllBytes(item.Version(1), content);
			if ((iFlags & FileType) == BinaryType || (iFlags & FileType) != FileType && Array.IndexOf(content, (byte)0) >= 0) {
				File.WriteAllText(Path.Combine(item.dir, "binary"), "");
			}
			File.SetAttributes(Local, FileAttributes.ReadOnly);
			if ((iFlags & DeleteLocal) != 0) File.Delete(Local);
		}

		/// <summary> A project's files and sub-projects, by name. </summary>
		public IVSSItems get_Items(bool IncludeDeleted) {
			VSSItems items = new VSSItems();
			if (Type == 1) return items;
			string[] dirs = Directory.GetDirectories(dir);
			Array.Sort(dirs, StringComparer.OrdinalIgnoreCase);
			foreach (string child in dirs) items.Add(new VSSItem(db, spec.TrimEnd('/') + "/" + Path.GetFileName(child)));
			return items;
		}

		public List<VSSCheckout> Checkouts {
			get {
				List<VSSCheckout> checkouts = new List<VSSCheckout>();
				if (!File.Exists(CheckoutsFile)) return checkouts;
				foreach (string line in File.ReadAllLines(CheckoutsFile)) checkouts.Add(new VSSCheckout(line.Split('\t'), Parent.spec));
				return checkouts;
			}
		}
	}

	public class VSSCheckout {
		string[] fields;
		string project;

		internal VSSCheckout(string[] fields, string project) {
			this.fields = fields;
			this.project = project;
		}

		public string Username {
			get {
				return fields[0];
			}
		}

		public string Machine {
			get {
				return fields[1];
			}
		}

		public DateTime Date {
			get {
				return DateTime.Parse(fields[2], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
			}
		}

		public int VersionNumber {
			get {
				return int.Parse(fields[3]);
			}
		}

		public string LocalSpec {
			get {
				return fields[4];
			}
		}

		public string Comment {
			get {
				return fields[5];
			}
		}

		public string Project {
			get {
				return project;
			}
		}
	}
}
