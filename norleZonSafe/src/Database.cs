/*
 * Opens a SourceSafe database and hands out Item wrappers for paths inside it. A failed open shows
 * a login dialog prefilled with the attempted values and retries with whatever the user enters,
 * until it succeeds or the database field is left empty, which leaves the database closed. Each
 * successful logon is added to the loaded history and copied into the static Last fields, which
 * the one-argument Open reuses. The constructor loads history and then opens with empty
 * credentials.
 */
using System;
using SourceSafeTypeLib;
using System.Security.Principal;
using norleZo.nSafe.Forms;
using System.Windows.Forms;

namespace norleZo.nSafe {
	public class Database {
		internal VSSDatabase vssDatabase;

		static string _LastUsername = WindowsIdentity.GetCurrent().Name;
		internal static string LastUsername {
			get {
				if (_LastUsername.IndexOf(@"\") >= 0) {
					_LastUsername = _LastUsername.Substring(_LastUsername.IndexOf(@"\") + 1);
				}
				return _LastUsername;
			}
			set {
				_LastUsername = value;
			}
		}

		internal static string LastPassword = "";
		internal static string LastDatabase = "";

		internal History History;

		public Database() {
			History = History.Open();
			Open();
		}

		bool _IsOpen = false;
		public void Open(string source, string username, string password) {
			if (!IsOpen) {
				vssDatabase = OpenDatabase(source, username, password);
				if (vssDatabase != null) {
					_IsOpen = true;
				}
			}
		}

		public void Close(){
			vssDatabase = null;
			_IsOpen = false;
		}

		VSSDatabase OpenDatabase(string source, string username, string password) {
			// Close resets IsOpen, so the IsOpen check below always passes and any earlier
			// connection is dropped.
			Close();
			VSSDatabase vssDatabase = new VSSDatabase();
			try {
				if (!IsOpen) {
					vssDatabase.Open(source, username, password);

					//Add successful logon to history
					HistoryDatabase history = new HistoryDatabase();
					history.Name = vssDatabase.DatabaseName;
					history.Username = username;
					history.Password = password;
					history.Source = source;

					LastUsername = username;
					LastPassword = password;
					LastDatabase = source;
					
					History.Add(history);
				}
			} catch {
				//An exception occured, most likely because the login was unsuccesfull
				frmDatabase frmDatabase = new frmDatabase();
				frmDatabase.txtUsername.Text = username;
				frmDatabase.txtPassword.Text = password;
				frmDatabase.txtDatabase.Text = source;
				frmDatabase.StartPosition = FormStartPosition.CenterScreen;
				frmDatabase.ShowDialog();

				// An empty database field after the dialog is taken as giving up; otherwise it
				// recurses with the entered values.
				if (frmDatabase.txtDatabase.Text != "") {
					username = frmDatabase.txtUsername.Text;
					password = frmDatabase.txtPassword.Text;
					source = frmDatabase.txtDatabase.Text;
					frmDatabase.Dispose();
					frmDatabase = null;
					return OpenDatabase(source, username, password);
				}
				frmDatabase.Dispose();
				return null;
			}
			return vssDatabase;
		}

		public void Open(string source) {
			vssDatabase = OpenDatabase(source, LastUsername, LastPassword);
			if (vssDatabase != null) {
				_IsOpen = true;
			}
		}

		public void Open() {
			vssDatabase = OpenDatabase("", "", "");
			if (vssDatabase != null) {
				_IsOpen = true;
			}
		}

		public Items Items {
			get {
				// Lists the children of the root project, excluding deleted items; Item turns the
				// slash into a backslash before the lookup.
				return Item("$/", false).Items;
			}
		}

		public Item Item(string source, bool deleted) {
			try {

				source = source.Replace("/", @"\");
				VSSItem vssItem = vssDatabase.get_VSSItem(source, deleted);
				Item item = new Item();
				item.Fill(vssItem);

				return item;

			} catch (Exception ex) {
				// The error is shown to the user and then rethrown, so callers still see the
				// failure.
				MessageBox.Show(ex.Message);
				throw;
			}

		}

		public Item Item(string source) {
			source = source.Replace("/", @"\");
			return Item(source, false);
		}

		public bool IsOpen {
			get {
				return this._IsOpen;
			}
		}


		public string Name {
			get {
				return this.vssDatabase.DatabaseName; 
			}
		}

		public string Path {
			get {
				return this.vssDatabase.SrcSafeIni;
			}
		}

		public string Username {
			get {
				return this.vssDatabase.Username;
			}
		}
	}
}
