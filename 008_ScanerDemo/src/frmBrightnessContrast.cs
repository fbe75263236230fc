/*
 * A modal dialog that reads the brightness and contrast range and current value from a TwainHelper
 * into two sliders when it loads. If a slider's value cannot be read, that slider is disabled. Set
 * writes the enabled sliders back and closes the dialog. The button captioned OK cancels without
 * sending anything.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Summary description for frmBrightnessContrast.
	/// </summary>
	public class frmBrightnessContrast : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TrackBar trackBrightness;
		private System.Windows.Forms.Button btnSet;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.TrackBar trackContrast;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		//把scaner的helper传进来
		private TwainHelper m_helper;


		public frmBrightnessContrast(TwainHelper theHelper)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// The button captioned OK is the cancel button. It closes the modal dialog without
			// sending values; only Set writes through the helper.
			btnCancel.DialogResult = DialogResult.Cancel;

			// The helper is borrowed: Dispose below releases only the designer components.
			m_helper = theHelper;

			
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.trackBrightness = new System.Windows.Forms.TrackBar();
			this.trackContrast = new System.Windows.Forms.TrackBar();
			this.btnSet = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.trackBrightness)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.trackContrast)).BeginInit();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 40);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Brightness:";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 72);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 1;
			this.label2.Text = "Contrast:";
			// 
			// trackBrightness
			// 
			this.trackBrightness.Location = new System.Drawing.Point(72, 32);
			this.trackBrightness.Name = "trackBrightness";
			this.trackBrightness.Size = new System.Drawing.Size(192, 45);
			this.trackBrightness.TabIndex = 2;
			this.trackBrightness.TickStyle = System.Windows.Forms.TickStyle.None;
			// 
			// trackContrast
			// 
			this.trackContrast.Location = new System.Drawing.Point(72, 64);
			this.trackContrast.Name = "trackContrast";
			this.trackContrast.Size = new System.Drawing.Size(192, 45);
			this.trackContrast.TabIndex = 3;
			this.trackContrast.TickStyle = System.Windows.Forms.TickStyle.None;
			// 
			// btnSet
			// 
			this.btnSet.Location = new System.Drawing.Point(64, 128);
			this.btnSet.Name = "btnSet";
			this.btnSet.TabIndex = 4;
			this.btnSet.Text = "Set";
			this.btnSet.Click += new System.EventHandler(this.btnSet_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(152, 128);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 5;
			this.btnCancel.Text = "OK";
			// 
			// frmBrightnessContrast
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(272, 174);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		   this.btnCancel,
																		   this.btnSet,
																		   this.trackContrast,
																		   this.trackBrightness,
																		   this.label2,
																		   this.label1});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "frmBrightnessContrast";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Correct Brightness/Contrast";
			this.Load += new System.EventHandler(this.frmBrightnessContrast_Load);
			((System.ComponentModel.ISupportInitialize)(this.trackBrightness)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.trackContrast)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void frmBrightnessContrast_Load(object sender, System.EventArgs e)
		{
			float min_bn, max_bn, current_bn, default_bn;
			float min_co, max_co, current_co, default_co;

			try
			{
				m_helper.GetBrightnessInfo( out min_bn, out max_bn, out current_bn, out default_bn );
				// Convert.ToInt32 rounds to the nearest integer, with ties going to the even one.
				// For example, 12.5 becomes 12, while a range of -1000.0 to 1000.0 maps across
				// unchanged.
				trackBrightness.Minimum = Convert.ToInt32( min_bn );
				trackBrightness.Maximum = Convert.ToInt32( max_bn );
				// If the current value falls outside the new range, this assignment throws, and
				// the catch turns that into a disabled slider.
				trackBrightness.Value = Convert.ToInt32( current_bn );
			}
			catch
			{
				trackBrightness.Enabled = false;
			}

			// Contrast is read independently, so a brightness failure leaves the contrast slider
			// usable.
			try
			{
				m_helper.GetContrastInfo( out min_co, out max_co, out current_co, out default_co );
				trackContrast.Minimum = Convert.ToInt32( min_co );
				trackContrast.Maximum = Convert.ToInt32( max_co );
				trackContrast.Value = Convert.ToInt32( current_co );
			}
			catch
			{
				trackContrast.Enabled = false;
			}
		}

		private void btnSet_Click(object sender, System.EventArgs e)
		{
			try
			{
				// Brightness is sent first. If it throws, contrast is never sent and the dialog
				// stays open. If contrast throws, the new brightness has already been applied.
				// A slider disabled at load, whose value was never read, is not sent.
				if( trackBrightness.Enabled )
					m_helper.SetBrightness( trackBrightness.Value );
				if( trackContrast.Enabled )
					m_helper.SetContrast( trackContrast.Value );
				// btnSet has no DialogResult, so closing a modal form this way also makes
				// ShowDialog return Cancel. Callers cannot tell Set from OK by the result.
				this.Close();
			}
			catch(Exception ex)
			{
				// The dialog stays open, so the user can adjust the sliders and try again.
				Common.ErrorBox( this, ex.Message );
			}
		}
	}
}
