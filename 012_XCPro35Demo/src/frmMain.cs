using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace XCPro35Demo
{
	/// <summary>
	/// The main window: picks one of the operations and opens its dialog, holding the two
	/// operations whose dialogs this project has.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
	{
		/// <summary>
		/// Option number chosen by the radio buttons (3 or 4), and the key for
		/// btnNext_Click's switch. A new option needs a matching value in both places.
		/// </summary>
		private int m_Selected;

		[DllImport("shell32", EntryPoint = "ShellExecute")]
		public static extern int ShellExecute(int hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, int nShowCmd);

		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnNext;
		private System.Windows.Forms.CheckBox chkRun;
		private System.Windows.Forms.RadioButton optExtractImages;
		private System.Windows.Forms.RadioButton optExtractPages;
		private System.Windows.Forms.Button btnAbout;
		private System.ComponentModel.Container components = null;

		public frmMain()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnNext = new System.Windows.Forms.Button();
			this.chkRun = new System.Windows.Forms.CheckBox();
			this.optExtractImages = new System.Windows.Forms.RadioButton();
			this.optExtractPages = new System.Windows.Forms.RadioButton();
			this.btnAbout = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(256, 280);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 29;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnNext
			// 
			this.btnNext.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnNext.Location = new System.Drawing.Point(168, 280);
			this.btnNext.Name = "btnNext";
			this.btnNext.TabIndex = 28;
			this.btnNext.Text = "Next";
			this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
			// 
			// chkRun
			// 
			this.chkRun.Checked = true;
			this.chkRun.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkRun.Location = new System.Drawing.Point(8, 232);
			this.chkRun.Name = "chkRun";
			this.chkRun.Size = new System.Drawing.Size(224, 24);
			this.chkRun.TabIndex = 27;
			this.chkRun.Text = "Run default PDF viewer after operation";
			// 
			// optExtractImages
			// 
			this.optExtractImages.Location = new System.Drawing.Point(8, 35);
			this.optExtractImages.Name = "optExtractImages";
			this.optExtractImages.TabIndex = 18;
			this.optExtractImages.Text = "Extract images";
			this.optExtractImages.CheckedChanged += new System.EventHandler(this.optExtractImages_CheckedChanged);
			// 
			// optExtractPages
			// 
			// The handler is attached before Checked is set, so the first option is selected
			// from the start.
			this.optExtractPages.CheckedChanged += new System.EventHandler(this.optExtractPages_CheckedChanged);
			this.optExtractPages.Checked = true;
			this.optExtractPages.Location = new System.Drawing.Point(8, 8);
			this.optExtractPages.Name = "optExtractPages";
			this.optExtractPages.Size = new System.Drawing.Size(96, 24);
			this.optExtractPages.TabIndex = 17;
			this.optExtractPages.TabStop = true;
			this.optExtractPages.Text = "Extract pages";
			// 
			// btnAbout
			// 
			this.btnAbout.Location = new System.Drawing.Point(8, 280);
			this.btnAbout.Name = "btnAbout";
			this.btnAbout.Size = new System.Drawing.Size(72, 24);
			this.btnAbout.TabIndex = 30;
			this.btnAbout.Text = "About";
			this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
			// 
			// frmMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(344, 317);
			this.Controls.Add(this.btnAbout);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnNext);
			this.Controls.Add(this.chkRun);
			this.Controls.Add(this.optExtractImages);
			this.Controls.Add(this.optExtractPages);
			this.Name = "frmMain";
			this.Text = "XCPro35 C#  Demo";
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Entry point. Runs frmMain as the main window on a single-threaded apartment thread.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new frmMain());
		}

		private void optExtractPages_CheckedChanged(object sender, System.EventArgs e)
		{
			m_Selected = 3;
			chkRun.Enabled = true;
		}

		/// <summary>
		/// Extracting images yields no output file to view, so chkRun is disabled.
		/// </summary>
		private void optExtractImages_CheckedChanged(object sender, System.EventArgs e)
		{
			m_Selected = 4;
			chkRun.Enabled = false;
		}

		private void btnNext_Click(object sender, System.EventArgs e)
		{
			System.Windows.Forms.Form sForm;
			string sOutput = "";
			System.Windows.Forms.DialogResult res;

			// Starts as OK so that when m_Selected matches no case, the flow falls through with
			// an empty output and opens nothing.
			res = System.Windows.Forms.DialogResult.OK;

			switch (m_Selected)
			{
				case 3:
					sForm = new frmExtractPages();
					res = sForm.ShowDialog(this);
					sOutput = ((frmExtractPages)sForm).GetOutputStr();
					break;
				case 4:
					sForm = new frmExtractImages();
					res = sForm.ShowDialog(this);
					sOutput = ((frmExtractImages)sForm).GetOutputStr();
					break;
			}
			if (res == System.Windows.Forms.DialogResult.OK)
			{
				// chkRun keeps its checked state while disabled, so the empty-output test, not
				// the checkbox, is what stops the viewer for options that produce no file.
				if (chkRun.Checked && sOutput != "")
					ViewPdf(sOutput);
			}
		}

		/// <summary>
		/// The "open" verb opens the file with the program associated with its type, and 1 shows
		/// that window normally. The return value is not checked.
		/// </summary>
		public void ViewPdf(string filename)
		{
			ShellExecute(0, "open", filename, "", "", 1);
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void btnAbout_Click(object sender, System.EventArgs e)
		{
			frmAbout dlg = new frmAbout();
			dlg.ShowDialog(this);
		}
	}
}
