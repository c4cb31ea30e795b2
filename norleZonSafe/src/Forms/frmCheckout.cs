/*
 * A fixed-size dialog whose two public text boxes the caller reads once it closes; OK and Cancel
 * carry dialog results, and Enter and Esc press them through AcceptButton and CancelButton.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace norleZo.nSafe.Forms {
	/// <summary>
	/// Asks for the working folder to check an item out to, and the comment. Closing it other than by OK empties txtTo.
	/// </summary>
	public class frmCheckout : Form {
		public TextBox txtTo;
		public TextBox txtComment;
		private Label lblTo;
		private Label lblComment;
		private Button btnOK;
		private Button btnCancel;

		public frmCheckout() {
			InitializeComponent();
		}

		private void InitializeComponent() {
			this.lblTo = new Label();
			this.lblComment = new Label();
			this.txtTo = new TextBox();
			this.txtComment = new TextBox();
			this.btnOK = new Button();
			this.btnCancel = new Button();
			this.SuspendLayout();
			// lblTo
			this.lblTo.Location = new Point(8, 11);
			this.lblTo.Size = new Size(80, 16);
			this.lblTo.Text = "&To folder:";
			// txtTo
			this.txtTo.Location = new Point(96, 8);
			this.txtTo.Size = new Size(280, 20);
			this.txtTo.TabIndex = 0;
			// lblComment
			this.lblComment.Location = new Point(8, 39);
			this.lblComment.Size = new Size(80, 16);
			this.lblComment.Text = "&Comment:";
			// txtComment
			this.txtComment.Location = new Point(96, 36);
			this.txtComment.Multiline = true;
			this.txtComment.Size = new Size(280, 56);
			this.txtComment.TabIndex = 1;
			// btnOK
			this.btnOK.DialogResult = DialogResult.OK;
			this.btnOK.Location = new Point(220, 100);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "OK";
			// btnCancel
			this.btnCancel.DialogResult = DialogResult.Cancel;
			this.btnCancel.Location = new Point(301, 100);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			// frmCheckout
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new Size(384, 132);
			this.Controls.AddRange(new Control[] { this.lblTo, this.txtTo, this.lblComment, this.txtComment, this.btnOK, this.btnCancel });
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.Text = "Checkout";
			this.Closed += new EventHandler(this.frmCheckout_Closed);
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Esc, Cancel and the close box all leave a result other than OK, so each of them reaches
		/// the blanking below.
		/// </summary>
		private void frmCheckout_Closed(object sender, EventArgs e) {
			if (this.DialogResult != DialogResult.OK) {
				this.txtTo.Text = "";
			}
		}
	}
}
