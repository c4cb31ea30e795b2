/*
 * A fixed-size logon dialog of three public text boxes that the caller reads once it closes, with
 * the password masked by asterisks; OK and Cancel carry dialog results, and Enter and Esc press
 * them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace norleZo.nSafe.Forms {
	/// <summary>
	/// Asks for the username, password and database (srcsafe.ini) when a logon fails. Closing it other than by OK
	/// empties txtDatabase, so the caller stops trying.
	/// </summary>
	public class frmDatabase : Form {
		public TextBox txtUsername;
		public TextBox txtPassword;
		public TextBox txtDatabase;
		private Label lblUsername;
		private Label lblPassword;
		private Label lblDatabase;
		private Button btnOK;
		private Button btnCancel;

		public frmDatabase() {
			InitializeComponent();
		}

		private void InitializeComponent() {
			this.lblUsername = new Label();
			this.lblPassword = new Label();
			this.lblDatabase = new Label();
			this.txtUsername = new TextBox();
			this.txtPassword = new TextBox();
			this.txtDatabase = new TextBox();
			this.btnOK = new Button();
			this.btnCancel = new Button();
			this.SuspendLayout();
			// lblUsername
			this.lblUsername.Location = new Point(8, 11);
			this.lblUsername.Size = new Size(80, 16);
			this.lblUsername.Text = "&Username:";
			// txtUsername
			this.txtUsername.Location = new Point(96, 8);
			this.txtUsername.Size = new Size(280, 20);
			this.txtUsername.TabIndex = 0;
			// lblPassword
			this.lblPassword.Location = new Point(8, 39);
			this.lblPassword.Size = new Size(80, 16);
			this.lblPassword.Text = "&Password:";
			// txtPassword
			this.txtPassword.Location = new Point(96, 36);
			this.txtPassword.PasswordChar = '*';
			this.txtPassword.Size = new Size(280, 20);
			this.txtPassword.TabIndex = 1;
			// lblDatabase
			this.lblDatabase.Location = new Point(8, 67);
			this.lblDatabase.Size = new Size(80, 16);
			this.lblDatabase.Text = "&Database:";
			// txtDatabase
			this.txtDatabase.Location = new Point(96, 64);
			this.txtDatabase.Size = new Size(280, 20);
			this.txtDatabase.TabIndex = 2;
			// btnOK
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new Point(220, 96);
			this.btnOK.TabIndex = 3;
			this.btnOK.Text = "OK";
			// btnCancel
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(301, 96);
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = "Cancel";
			// frmDatabase
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new Size(384, 128);
			this.Controls.AddRange(new Control[] { this.lblUsername, this.txtUsername, this.lblPassword, this.txtPassword, this.lblDatabase, this.txtDatabase, this.btnOK, this.btnCancel });
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.Text = "Open SourceSafe Database";
			this.Closed += new EventHandler(this.frmDatabase_Closed);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// The username and password keep what was typed; only the database box is blanked, and
		/// Esc, Cancel and the close box all lead here.
		/// </summary>
		private void frmDatabase_Closed(object sender, EventArgs e) {
			if (this.DialogResult != DialogResult.OK) {
				this.txtDatabase.Text = "";
			}
		}
	}
}
