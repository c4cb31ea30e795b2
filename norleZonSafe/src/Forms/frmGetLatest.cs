/*
 * A fixed-size dialog whose public path box and writable check box the caller reads once it
 * closes; OK and Cancel carry dialog results, and Enter and Esc press them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace norleZo.nSafe.Forms {
	/// <summary>
	/// Asks where to get the latest version to, and whether it is to be writable. Closing it other than by OK empties txtFile.
	/// </summary>
	public class frmGetLatest : Form {
		public TextBox txtFile;
		public CheckBox chkWritable;
		private Label lblFile;
		private Button btnOK;
		private Button btnCancel;

		public frmGetLatest() {
			InitializeComponent();
		}

		private void InitializeComponent() {
			this.lblFile = new Label();
			this.txtFile = new TextBox();
			this.chkWritable = new CheckBox();
			this.btnOK = new Button();
			this.btnCancel = new Button();
			this.SuspendLayout();
			// lblFile
			this.lblFile.Location = new Point(8, 11);
			this.lblFile.Size = new Size(80, 16);
			this.lblFile.Text = "&To:";
			// txtFile
			this.txtFile.Location = new Point(96, 8);
			this.txtFile.Size = new Size(280, 20);
			this.txtFile.TabIndex = 0;
			// chkWritable
			this.chkWritable.Location = new Point(96, 36);
			this.chkWritable.Size = new Size(280, 20);
			this.chkWritable.TabIndex = 1;
			this.chkWritable.Text = "Make &writable";
			// btnOK
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new Point(220, 68);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "OK";
			// btnCancel
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(301, 68);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			// frmGetLatest
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new Size(384, 100);
			this.Controls.AddRange(new Control[] { this.lblFile, this.txtFile, this.chkWritable, this.btnOK, this.btnCancel });
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.Text = "Get Latest Version";
			this.Closed += new EventHandler(this.frmGetLatest_Closed);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// The check box keeps its state on any close; only the path is blanked when the result is
		/// not OK.
		/// </summary>
		private void frmGetLatest_Closed(object sender, EventArgs e) {
			if (this.DialogResult != DialogResult.OK) {
				this.txtFile.Text = "";
			}
		}
	}
}
