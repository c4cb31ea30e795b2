/*
 * xUnit tests that drive norleZo.nSafe's Database and Item against a fresh folder tree under the
 * temp path, one tree per test instance, which Dispose deletes. A test that makes the code under
 * test show a modal dialog first calls OnDialog, which starts a Windows Forms timer. That timer
 * ticks inside the dialog's own message loop and answers the dialog as a user would. SSDIR is
 * process-wide and dialogs are found through Application.OpenForms, so test parallelization is
 * turned off for the whole assembly.
 */
using System;
using System.IO;
using System.Windows.Forms;
using norleZo.nSafe;
using norleZo.nSafe.Exceptions;
using norleZo.nSafe.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace norleZo.nSafe.Tests {
	// Each test makes a SourceSafe stand-in database in a temp folder (srcsafe.ini, users.txt, a project folder $/Proj)
	// and makes it the default one (SSDIR), which Database's constructor opens as the current user.
	public class DatabaseTests : IDisposable {
		/// <summary>
		/// The "N" format gives 32 hex digits without hyphens, so each test instance gets its own
		/// folder and runs never share files.
		/// </summary>
		string root = Path.Combine(Path.GetTempPath(), "nSafe" + Guid.NewGuid().ToString("N"));
		string ini, work;
		/// <summary>
		/// Kept only so that Dispose can stop it; OnDialog stores a new timer on each call.
		/// </summary>
		Timer timer;

		public DatabaseTests() {
			ini = MakeDatabase("vss");
			work = Path.Combine(root, "work");
			Directory.CreateDirectory(work);
			// Points SSDIR at root/vss, so new Database() in a test opens this database named
			// "vss".
			Environment.SetEnvironmentVariable("SSDIR", Path.GetDirectoryName(ini));
		}

		public void Dispose() {
			if (timer != null) timer.Dispose();
			// Checkout and GetLatest can leave read-only copies (GetLatest with writable false
			// expects one), and Directory.Delete fails on read-only files, so attributes are reset
			// first.
			foreach (string file in Directory.GetFiles(root, "*", SearchOption.AllDirectories)) File.SetAttributes(file, FileAttributes.Normal);
			Directory.Delete(root, true);
		}

		string MakeDatabase(string name) {
			string folder = Path.Combine(root, name);
			Directory.CreateDirectory(Path.Combine(folder, "data", "Proj"));
			// One user per line as name=password: the current user with an empty password, and bob
			// with "secret", which the login tests rely on.
			File.WriteAllText(Path.Combine(folder, "users.txt"), Environment.UserName + "=\nbob=secret\n");
			File.WriteAllText(Path.Combine(folder, "srcsafe.ini"), "");
			return Path.Combine(folder, "srcsafe.ini");
		}

		Item AddFile(Database database, string name, string text) {
			string local = Path.Combine(work, name);
			File.WriteAllText(local, text);
			// Adds the working copy under $/Proj with the comment "added", then fetches the item
			// again by its full path.
			database.Item("$/Proj").Add(local, "added");
			return database.Item("$/Proj/" + name);
		}

		// Acts on each dialog of type T that the code under test shows modally, as a user would.
		void OnDialog<T>(Action<T> act) where T : Form {
			timer = new Timer();
			timer.Interval = 50;
			timer.Tick += delegate {
				// Copies OpenForms first, because act may close a form, and changing the
				// collection while it is enumerated would throw.
				foreach (Form form in new System.Collections.ArrayList(Application.OpenForms)) {
					// Forms already answered (DialogResult set) are skipped, so a dialog that has
					// not hidden yet is not acted on again on a later tick.
					if (form is T && form.Visible && form.DialogResult == DialogResult.None) act((T)form);
				}
			};
			timer.Start();
		}

		[Fact]
		public void OpenSwitchesFromTheDefaultToTheGivenDatabase() {
			Database database = new Database();
			Assert.Equal("vss", database.Name);
			string other = MakeDatabase("other");
			database.Open(other);
			Assert.True(database.IsOpen);
			Assert.Equal("other", database.Name);
			// Switching databases keeps the current user, whose empty password opens "other"
			// without a dialog.
			Assert.Equal(Environment.UserName, database.Username);
		}

		[Fact]
		public void RefusedLoginAsksAgainAndOpensWithTheAnswer() {
			Database database = new Database();
			database.Close();
			string asked = null;
			OnDialog<frmDatabase>(form => {
				asked = form.txtUsername.Text;
				form.txtPassword.Text = "secret";
				form.AcceptButton.PerformClick();
			});
			// The password "wrong" is refused; the dialog should come up with bob filled in, and
			// the handler answers "secret".
			database.Open(ini, "bob", "wrong");
			Assert.Equal("bob", asked);
			Assert.True(database.IsOpen);
			Assert.Equal("bob", database.Username);
		}

		[Fact]
		public void CancelledLoginLeavesItClosed() {
			Database database = new Database();
			OnDialog<frmDatabase>(form => form.CancelButton.PerformClick());
			// No database exists at this path, so the login dialog comes up, and cancelling it
			// must leave nothing open.
			database.Open(Path.Combine(root, "none", "srcsafe.ini"));
			Assert.False(database.IsOpen);
		}

		[Fact]
		public void ItemsListAProjectsChildren() {
			Database database = new Database();
			Item file = AddFile(database, "a.txt", "A");
			Assert.Equal("Proj", file.Parent.Name);
			// The root's first child is the Proj folder made in MakeDatabase.
			Assert.Equal(Enums.ItemType.Project, database.Items.Item(0).Type);
			Items items = database.Item("$/Proj").Items;
			Assert.Equal("a.txt", items.Item(0).Name);
			Assert.Equal(Enums.ItemType.File, items.Item(0).Type);
		}

		[Fact]
		public void AMissingItemIsShownAndThrown() {
			Database database = new Database();
			bool shown = false;
			// Any visible form counts, so this only proves that some dialog came up before the
			// exception.
			OnDialog<Form>(form => { shown = true; form.Close(); });
			Assert.Throws<FileNotFoundException>(() => database.Item("$/Proj/none.txt"));
			Assert.True(shown);
		}

		[Fact]
		public void AFileHasNoItems() {
			Item file = AddFile(new Database(), "a.txt", "A");
			Assert.Throws<StructureException>(() => file.Items);
		}

		[Fact]
		public void AddStoresTheFileAsTextOrBinary() {
			Database database = new Database();
			Assert.False(AddFile(database, "a.txt", "A").Binary);
			string local = Path.Combine(work, "b.bin");
			File.WriteAllText(local, "B");
			// Without Enums.Add.Binary a file is stored as text, as the first assertion checks.
			database.Item("$/Proj").Add(local, "", Enums.Add.Binary);
			Assert.True(database.Item("$/Proj/b.bin").Binary);
		}

		[Fact]
		public void CheckoutCopiesIntoTheWorkingFolder() {
			Database database = new Database();
			Item file = AddFile(database, "a.txt", "A");
			string folder = Path.Combine(root, "wf");
			database.Item("$/Proj").WorkingFolder = folder;
			Assert.False(file.IsCheckedOut);
			Assert.True(file.Checkout("why"));
			Assert.Equal("A", File.ReadAllText(Path.Combine(folder, "a.txt")));
			// A checked-out copy must be writable, unlike GetLatest's default copy.
			Assert.False(new FileInfo(Path.Combine(folder, "a.txt")).IsReadOnly);
			Assert.True(file.IsCheckedOutByMe);
		}

		[Fact]
		public void CheckoutWithoutWorkingFolderAsksForOne() {
			Database database = new Database();
			Item file = AddFile(database, "a.txt", "A");
			string folder = Path.Combine(root, "asked");
			// With no working folder set, the frmCheckout dialog asks for one, and its answer
			// becomes the project's working folder.
			OnDialog<frmCheckout>(form => {
				form.txtTo.Text = folder;
				form.AcceptButton.PerformClick();
			});
			file.Checkout("why");
			Assert.Equal("A", File.ReadAllText(Path.Combine(folder, "a.txt")));
			Assert.Equal(folder, database.Item("$/Proj").WorkingFolder);
		}

		[Fact]
		public void CancelledCheckoutThrows() {
			Item file = AddFile(new Database(), "a.txt", "A");
			OnDialog<frmCheckout>(form => form.CancelButton.PerformClick());
			Assert.Throws<CheckoutException>(() => file.Checkout("why"));
			Assert.False(file.IsCheckedOut);
		}

		[Theory]
		[InlineData(Enums.Checkin.DoNotDeleteLocal, true)]
		[InlineData(Enums.Checkin.DeleteLocal, false)]
		public void CheckinStoresANewVersion(Enums.Checkin flags, bool kept) {
			Database database = new Database();
			Item file = AddFile(database, "a.txt", "A");
			string local = Path.Combine(root, "a.txt");
			file.Checkout("", local);
			File.WriteAllText(local, "A2");
			// Add makes version 1 and this checkin makes version 2, which the next checkout record
			// shows.
			file.Checkin("changed", "", flags);
			Assert.False(file.IsCheckedOut);
			// DoNotDeleteLocal keeps the edited copy and DeleteLocal removes it, as the two
			// InlineData cases say.
			Assert.Equal(kept, File.Exists(local));
			file.Checkout("", Path.Combine(root, "again"));
			Assert.Equal("A2", File.ReadAllText(Path.Combine(root, "again", "a.txt")));
			Assert.Equal(2, file.Checkouts[0].Version);
		}

		[Theory]
		[InlineData(true)]
		[InlineData(false)]
		public void GetLatestCopiesTheFileOut(bool writable) {
			Item file = AddFile(new Database(), "a.txt", "A");
			OnDialog<frmGetLatest>(form => {
				form.txtFile.Text = root;
				form.chkWritable.Checked = writable;
				form.AcceptButton.PerformClick();
			});
			// GetLatest returns a readable stream of the content; the using block closes it before
			// the file's attributes are checked.
			using (StreamReader reader = new StreamReader(file.GetLatest())) Assert.Equal("A", reader.ReadToEnd());
			// The copy lands in the folder given in txtFile and is read-only unless chkWritable
			// was checked.
			Assert.Equal(!writable, new FileInfo(Path.Combine(root, "a.txt")).IsReadOnly);
		}

		[Fact]
		public void CancelledGetLatestGivesNothing() {
			Item file = AddFile(new Database(), "a.txt", "A");
			OnDialog<frmGetLatest>(form => form.CancelButton.PerformClick());
			// Cancelling the dialog yields null rather than an exception, unlike a cancelled
			// checkout.
			Assert.Null(file.GetLatest());
		}

		[Fact]
		public void CheckoutsTellWhoHasTheFile() {
			Database database = new Database();
			Item file = AddFile(database, "a.txt", "A");
			file.Checkout("why", Path.Combine(root, "a.txt"));
			// Looked up afresh, so the checkout record is read back from the database rather than
			// from the item that made it.
			Checkout checkout = database.Item("$/Proj/a.txt").Checkouts[0];
			Assert.Equal(Environment.UserName, checkout.Username);
			Assert.Equal("why", checkout.Comment);
			Assert.Equal(Path.Combine(root, "a.txt"), checkout.WorkingFolder);
			Assert.Equal("$/Proj", checkout.Project);
			// Version 1: the file was added and never checked in.
			Assert.Equal(1, checkout.Version);
		}

		[Fact]
		public void AFileCheckedOutByAnotherUserIsCheckedOutButNotByMe() {
			Database bob = new Database();
			bob.Close();
			// Closing the default login and opening with bob's credentials avoids the dialog; the
			// second Database below opens as the current user and sees bob's checkout.
			bob.Open(ini, "bob", "secret");
			AddFile(bob, "a.txt", "A").Checkout("", Path.Combine(root, "bob"));
			Item file = new Database().Item("$/Proj/a.txt");
			Assert.True(file.IsCheckedOut);
			Assert.False(file.IsCheckedOutByMe);
		}
	}
}
