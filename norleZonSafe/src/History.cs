/*
 * Keeps the databases the user has logged on to, saved as XML in nSafeHistory.xml in the
 * application's startup folder. Open returns an empty list if the file is missing or unreadable,
 * and Save rewrites the whole file.
 */
using System;
using System.Collections;
using System.IO;
using System.Xml.Serialization;
using System.Windows.Forms;

namespace norleZo.nSafe {
	[Serializable]
	public class History : ArrayList {
		static string path = Application.StartupPath;

		public History() {}

		internal void Save() {
			Serialize();
		}

		internal void Serialize() {
			using (Stream s = File.Create(path+@"\"+"nSafeHistory.xml")) {
				XmlSerializer ser = new XmlSerializer(this.GetType(), new XmlRootAttribute("nSafeHistory"));
				ser.Serialize(s, this);
				s.Close();
			}
		}

		internal static History Open() {
			History history = new History();

			try {
				using (Stream s = File.OpenRead(path+@"\"+"nSafeHistory.xml")) {
					XmlSerializer ser = new XmlSerializer(typeof(History), new XmlRootAttribute("nSafeHistory"));
					history = (History)ser.Deserialize(s);
					s.Close();
				}
			} catch {}

			return history;
		}

		public int Add(HistoryDatabase item) {
			// HistoryDatabase does not override Equals, so IndexOf compares references and each
			// new entry is added; -1 means the same instance was already present.
			if (IndexOf(item) == -1) {
				return base.Add(item);
			}
			return -1;
		}

		public HistoryDatabase Item(int index) {
			return (HistoryDatabase)this[index];
		}
	}

	[Serializable]
	public class HistoryDatabase {
		public string Source;
		public string Name;
		/// <summary>
		/// Passwords are left out of the saved XML, so they are not restored by Open.
		/// </summary>
		[XmlIgnore]
		public string Password;
		public string Username;

		public HistoryDatabase() {}
	}
}
