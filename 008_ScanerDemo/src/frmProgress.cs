// The progress window WiaScaner shows while a WIA transfer runs: WiaScaner creates it once, calls
// Show, SetVal with 0..100 per progress callback, and Hide.
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	public class frmProgress : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label lblState;
		private System.Windows.Forms.ProgressBar prgScan;

		public frmProgress()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.lblState = new System.Windows.Forms.Label();
			this.prgScan = new System.Windows.Forms.ProgressBar();
			this.SuspendLayout();
			this.lblState.Location = new System.Drawing.Point(12, 9);
			this.lblState.Size = new System.Drawing.Size(268, 16);
			this.lblState.Text = "Scanning...";
			this.prgScan.Location = new System.Drawing.Point(12, 30);
			this.prgScan.Size = new System.Drawing.Size(268, 20);
			this.prgScan.Minimum = 0;
			this.prgScan.Maximum = 100;
			this.ClientSize = new System.Drawing.Size(292, 62);
			this.Controls.Add(this.prgScan);
			this.Controls.Add(this.lblState);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.ControlBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Name = "frmProgress";
			this.Text = "Progress";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// Shows the percentage (0..100) and repaints at once: the transfer runs on this thread.
		/// </summary>
		public void SetVal(float val)
		{
			prgScan.Value = (int)Math.Max(0, Math.Min(100, val));
			lblState.Text = "Scanning... " + prgScan.Value + "%";
			Refresh();
		}
	}
}
