// nSafe's calls against the SourceSafe stand-in (stubs/SourceSafeTypeLib): makes a database in a temp folder, adds a
// file, checks it out and in, and lists the project's items.
using System;
using System.IO;
using norleZo.nSafe;

class Program {
	static void Main() {
		string root = Path.Combine(Path.GetTempPath(), "nSafeExample" + DateTime.Now.Ticks);
		string db = Path.Combine(root, "vss"), work = Path.Combine(root, "work");
		// A stand-in database: srcsafe.ini, users.txt (name=password a line) and data/, the root project $/.
		Directory.CreateDirectory(Path.Combine(db, "data", "Example"));
		Directory.CreateDirectory(work);
		File.WriteAllText(Path.Combine(db, "srcsafe.ini"), "");
		File.WriteAllText(Path.Combine(db, "users.txt"), Environment.UserName + "=\n");
		Environment.SetEnvironmentVariable("SSDIR", db);

		Database database = new Database();	// opens the default database (SSDIR) as the current user
		Console.WriteLine("Opened " + database.Name + " as " + database.Username);
		Item project = database.Item("$/Example");
		project.WorkingFolder = work;
		File.WriteAllText(Path.Combine(work, "hello.txt"), "Hello");
		project.Add(Path.Combine(work, "hello.txt"), "first version");

		Item file = database.Item("$/Example/hello.txt");
		file.Checkout("add a greeting");
		Checkout checkout = file.Checkouts[0];
		Console.WriteLine("Checked out to " + checkout.WorkingFolder + " by " + checkout.Username + ", by me: " + file.IsCheckedOutByMe);
		File.AppendAllText(checkout.WorkingFolder, ", world");
		file.Checkin("second version", "", norleZo.nSafe.Enums.Checkin.DoNotDeleteLocal);
		Console.WriteLine("Checked in; still checked out: " + file.IsCheckedOut);

		foreach (Item item in database.Item("$/").Items) {
			Console.WriteLine(item.Type + " $/" + item.Name);
			foreach (Item child in item.Items) Console.WriteLine("  " + child.Type + " " + child.Name + " " + (child.Binary ? "binary" : "text"));
		}
	}
}
