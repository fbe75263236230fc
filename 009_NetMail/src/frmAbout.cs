// The one frmAbout of the C# parts (001, 002, 003, 008, 009, 012), in the global namespace,
// compiled into each by a linked Compile item.
using System;
using System.Windows.Forms;

public class frmAbout : System.Windows.Forms.Form
{
	private System.Windows.Forms.Label label2;
	private System.Windows.Forms.Button btnOK;
	private System.Windows.Forms.Label label1;
	/// <summary>
	/// Required designer variable.
	/// </summary>
	private System.ComponentModel.IContainer components = null;

	public frmAbout()
	{
		//
		// Required for Windows Form Designer support
		//
		InitializeComponent();
	}

	/// <summary>
	/// Clean up any resources being used.
	/// </summary>
	protected override void Dispose(bool disposing)
	{
		if (disposing)
		{
			if (components != null)
			{
				components.Dispose();
			}
		}
		base.Dispose(disposing);
	}

	#region Windows Form Designer generated code
	[System.Diagnostics.DebuggerStepThrough()]
	private void InitializeComponent()
	{
		this.label2 = new System.Windows.Forms.Label();
		this.btnOK = new System.Windows.Forms.Button();
		this.label1 = new System.Windows.Forms.Label();
		this.SuspendLayout();
		//
		// label2
		//
		this.label2.Location = new System.Drawing.Point(8, 36);
		this.label2.Name = "label2";
		this.label2.Size = new System.Drawing.Size(231, 16);
		this.label2.TabIndex = 5;
		this.label2.Text = "Copyright © 2001-2006 by Northwind Labs";
		//
		// btnOK
		//
		this.btnOK.Location = new System.Drawing.Point(73, 68);
		this.btnOK.Name = "btnOK";
		this.btnOK.Size = new System.Drawing.Size(80, 24);
		this.btnOK.TabIndex = 4;
		this.btnOK.Text = "OK";
		this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
		//
		// label1
		//
		this.label1.Location = new System.Drawing.Point(56, 12);
		this.label1.Name = "label1";
		this.label1.Size = new System.Drawing.Size(120, 16);
		this.label1.TabIndex = 3;
		this.label1.Text = "VB .NET Scaner Demo";
		//
		// frmAbout
		//
		this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
		this.ClientSize = new System.Drawing.Size(234, 104);
		this.Controls.Add(this.label2);
		this.Controls.Add(this.btnOK);
		this.Controls.Add(this.label1);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.Name = "frmAbout";
		this.ShowInTaskbar = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = "About...";
		this.ResumeLayout(false);
	}
	#endregion

	// Handles the click event raised by the OK button.
	// Close the "About" window.
	private void btnOK_Click(object sender, EventArgs e)
	{
		// Under ShowDialog this hides the form and returns DialogResult.Cancel.
		this.Close();
	}
}
