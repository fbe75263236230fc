// The dialog that adds one row (a name and its value) to the form-field and header lists of MainForm.
using System;
using System.Windows.Forms;

namespace NetXtp
{
	public class AddItemDlg : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblName;
		private System.Windows.Forms.TextBox txtName;
		private System.Windows.Forms.Label lblValue;
		private System.Windows.Forms.TextBox txtValue;
		/// <summary>
		/// Both buttons close the dialog through their DialogResult values, with no click handlers;
		/// Enter presses OK and Esc presses Cancel.
		/// </summary>
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;

		// nameCaption and valueCaption label the name and the value boxes.
		public AddItemDlg(string nameCaption, string valueCaption)
		{
			// Must run before the captions are set, since it creates the labels.
			InitializeComponent();
			// A caption of "Name" shows as "Name:".
			lblName.Text = nameCaption + ":";
			lblValue.Text = valueCaption + ":";
		}

		// Read after ShowDialog returns OK.
		public string ItemName
		{
			get { return txtName.Text; }
		}

		public string ItemValue
		{
			get { return txtValue.Text; }
		}

		private void InitializeComponent()
		{
			this.lblName = new System.Windows.Forms.Label();
			this.txtName = new System.Windows.Forms.TextBox();
			this.lblValue = new System.Windows.Forms.Label();
			this.txtValue = new System.Windows.Forms.TextBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.lblName.Location = new System.Drawing.Point(8, 12);
			this.lblName.Size = new System.Drawing.Size(60, 16);
			this.txtName.Location = new System.Drawing.Point(72, 8);
			this.txtName.Size = new System.Drawing.Size(200, 20);
			this.txtName.TabIndex = 0;
			this.lblValue.Location = new System.Drawing.Point(8, 40);
			this.lblValue.Size = new System.Drawing.Size(60, 16);
			this.txtValue.Location = new System.Drawing.Point(72, 36);
			this.txtValue.Size = new System.Drawing.Size(200, 20);
			this.txtValue.TabIndex = 1;
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(116, 68);
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 2;
			this.btnOK.Text = "OK";
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(197, 68);
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 3;
			this.btnCancel.Text = "Cancel";
			this.AcceptButton = this.btnOK;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(280, 100);
			this.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblName, this.txtName, this.lblValue, this.txtValue, this.btnOK, this.btnCancel });
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Item";
			this.ResumeLayout(false);
		}
	}
}
