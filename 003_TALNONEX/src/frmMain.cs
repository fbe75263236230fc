/*
 * A fixed-size dialog that builds one PDF example through the TALNONEX_Funcs library. The user
 * picks an example with a radio button, chooses a destination file with Browse, and can tick the
 * option to open the result in a viewer. Pressing OK creates a document, sets its info fields,
 * link analysis and compression, and then passes the document handle to the chosen example's
 * function. It then writes the file and releases the handle. btnDstFile_Click sets m_DstFileName,
 * and btnOK_Click reads it, so a file must be chosen before OK does anything.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Drawing;

namespace TALNONEX
{
	/// <summary>
	/// Summary description for frmMain.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox groupBox1;
		/// <summary>
		/// The eleven radio buttons share groupBox1, so checking one unchecks the others;
		/// btnOK_Click runs the example of whichever one is checked.
		/// </summary>
		private System.Windows.Forms.RadioButton rdoArcs;
		private System.Windows.Forms.RadioButton rdoPolygons;
		private System.Windows.Forms.RadioButton rdoFilling;
		private System.Windows.Forms.RadioButton rdoStrokes;
		private System.Windows.Forms.RadioButton rdoText;
		private System.Windows.Forms.RadioButton rdoImages;
		private System.Windows.Forms.RadioButton rdoWater;
		private System.Windows.Forms.RadioButton rdoOutlines;
		private System.Windows.Forms.RadioButton rdoPageTrans;
		private System.Windows.Forms.RadioButton rdoPageDur;
		private System.Windows.Forms.RadioButton rdoCS;
		private System.Windows.Forms.CheckBox chkRun;
		private System.Windows.Forms.Button btnAbout;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtDstFile;
		private System.Windows.Forms.Button btnDstFile;
		private System.Windows.Forms.SaveFileDialog saveFileDlg;
		
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Stays empty until a file is accepted in the save dialog; btnOK_Click treats the empty
		/// string as "no destination chosen".
		/// </summary>
		private string m_DstFileName = "";
		
		[DllImport("kernel32.dll")]
		private static extern bool SetCurrentDirectory(string lpPathName);
		
		public frmMain() {
			// INIT INTERFACE
			//
			InitializeComponent();
		}

		/// <summary>
		/// frees resources allocated during object life-time
		/// </summary>
		protected override void Dispose( bool disposing ) {
			// Managed components are disposed only on an explicit Dispose, not when a finalizer
			// calls this method.
			if( disposing ) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.rdoCS = new System.Windows.Forms.RadioButton();
			this.rdoPageDur = new System.Windows.Forms.RadioButton();
			this.rdoPageTrans = new System.Windows.Forms.RadioButton();
			this.rdoOutlines = new System.Windows.Forms.RadioButton();
			this.rdoWater = new System.Windows.Forms.RadioButton();
			this.rdoImages = new System.Windows.Forms.RadioButton();
			this.rdoText = new System.Windows.Forms.RadioButton();
			this.rdoStrokes = new System.Windows.Forms.RadioButton();
			this.rdoFilling = new System.Windows.Forms.RadioButton();
			this.rdoPolygons = new System.Windows.Forms.RadioButton();
			this.rdoArcs = new System.Windows.Forms.RadioButton();
			this.chkRun = new System.Windows.Forms.CheckBox();
			this.btnAbout = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.label1 = new System.Windows.Forms.Label();
			this.txtDstFile = new System.Windows.Forms.TextBox();
			this.btnDstFile = new System.Windows.Forms.Button();
			this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.rdoCS);
			this.groupBox1.Controls.Add(this.rdoPageDur);
			this.groupBox1.Controls.Add(this.rdoPageTrans);
			this.groupBox1.Controls.Add(this.rdoOutlines);
			this.groupBox1.Controls.Add(this.rdoWater);
			this.groupBox1.Controls.Add(this.rdoImages);
			this.groupBox1.Controls.Add(this.rdoText);
			this.groupBox1.Controls.Add(this.rdoStrokes);
			this.groupBox1.Controls.Add(this.rdoFilling);
			this.groupBox1.Controls.Add(this.rdoPolygons);
			this.groupBox1.Controls.Add(this.rdoArcs);
			this.groupBox1.Location = new System.Drawing.Point(8, 8);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(432, 176);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Choose example";
			// 
			// rdoCS
			// 
			this.rdoCS.Location = new System.Drawing.Point(16, 144);
			this.rdoCS.Name = "rdoCS";
			this.rdoCS.Size = new System.Drawing.Size(208, 24);
			this.rdoCS.TabIndex = 5;
			this.rdoCS.Text = "Coordinate System Transformation";
			// 
			// rdoPageDur
			// 
			this.rdoPageDur.Location = new System.Drawing.Point(288, 120);
			this.rdoPageDur.Name = "rdoPageDur";
			this.rdoPageDur.TabIndex = 10;
			this.rdoPageDur.Text = "Page Durations";
			// 
			// rdoPageTrans
			// 
			this.rdoPageTrans.Location = new System.Drawing.Point(288, 96);
			this.rdoPageTrans.Name = "rdoPageTrans";
			this.rdoPageTrans.Size = new System.Drawing.Size(112, 24);
			this.rdoPageTrans.TabIndex = 9;
			this.rdoPageTrans.Text = "Page Transitions";
			// 
			// rdoOutlines
			// 
			this.rdoOutlines.Location = new System.Drawing.Point(288, 72);
			this.rdoOutlines.Name = "rdoOutlines";
			this.rdoOutlines.Size = new System.Drawing.Size(120, 24);
			this.rdoOutlines.TabIndex = 8;
			this.rdoOutlines.Text = "Document Outlines";
			// 
			// rdoWater
			// 
			this.rdoWater.Location = new System.Drawing.Point(288, 48);
			this.rdoWater.Name = "rdoWater";
			this.rdoWater.TabIndex = 7;
			this.rdoWater.Text = "Watermarks";
			// 
			// rdoImages
			// 
			this.rdoImages.Location = new System.Drawing.Point(288, 24);
			this.rdoImages.Name = "rdoImages";
			this.rdoImages.Size = new System.Drawing.Size(136, 24);
			this.rdoImages.TabIndex = 6;
			this.rdoImages.Text = "Images and Metafiles";
			// 
			// rdoText
			// 
			this.rdoText.Location = new System.Drawing.Point(16, 120);
			this.rdoText.Name = "rdoText";
			this.rdoText.Size = new System.Drawing.Size(112, 24);
			this.rdoText.TabIndex = 4;
			this.rdoText.Text = "Text and Fonts";
			// 
			// rdoStrokes
			// 
			this.rdoStrokes.Location = new System.Drawing.Point(16, 96);
			this.rdoStrokes.Name = "rdoStrokes";
			this.rdoStrokes.TabIndex = 3;
			this.rdoStrokes.Text = "Strokes";
			// 
			// rdoFilling
			// 
			this.rdoFilling.Location = new System.Drawing.Point(16, 72);
			this.rdoFilling.Name = "rdoFilling";
			this.rdoFilling.Size = new System.Drawing.Size(128, 24);
			this.rdoFilling.TabIndex = 2;
			this.rdoFilling.Text = "Filling and patterns";
			// 
			// rdoPolygons
			// 
			this.rdoPolygons.Location = new System.Drawing.Point(16, 48);
			this.rdoPolygons.Name = "rdoPolygons";
			this.rdoPolygons.Size = new System.Drawing.Size(144, 24);
			this.rdoPolygons.TabIndex = 1;
			this.rdoPolygons.Text = "Polygons and Curves";
			// 
			// rdoArcs
			// 
			this.rdoArcs.Location = new System.Drawing.Point(16, 24);
			this.rdoArcs.Name = "rdoArcs";
			this.rdoArcs.TabIndex = 0;
			this.rdoArcs.Text = "Arcs";
			// 
			// chkRun
			// 
			this.chkRun.Location = new System.Drawing.Point(8, 240);
			this.chkRun.Name = "chkRun";
			this.chkRun.Size = new System.Drawing.Size(272, 24);
			this.chkRun.TabIndex = 1;
			this.chkRun.Text = "Run default PDF viewer after completion";
			// 
			// btnAbout
			// 
			this.btnAbout.Location = new System.Drawing.Point(16, 288);
			this.btnAbout.Name = "btnAbout";
			this.btnAbout.TabIndex = 2;
			this.btnAbout.Text = "About";
			this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
			// 
			// btnOK
			// 
			this.btnOK.Location = new System.Drawing.Point(280, 288);
			this.btnOK.Name = "btnOK";
			this.btnOK.TabIndex = 3;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(365, 288);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 200);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 16);
			this.label1.TabIndex = 5;
			this.label1.Text = "Destination file:";
			// 
			// txtDstFile
			// 
			this.txtDstFile.Location = new System.Drawing.Point(96, 200);
			this.txtDstFile.Name = "txtDstFile";
			this.txtDstFile.ReadOnly = true;
			this.txtDstFile.Size = new System.Drawing.Size(264, 20);
			this.txtDstFile.TabIndex = 6;
			this.txtDstFile.Text = "";
			// 
			// btnDstFile
			// 
			this.btnDstFile.Location = new System.Drawing.Point(365, 200);
			this.btnDstFile.Name = "btnDstFile";
			this.btnDstFile.TabIndex = 7;
			this.btnDstFile.Text = "Browse...";
			this.btnDstFile.Click += new System.EventHandler(this.btnDstFile_Click);
			// 
			// saveFileDlg
			// 
			this.saveFileDlg.Filter = "PDF files (*.pdf)|*.pdf";
			// 
			// frmMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(448, 319);
			this.Controls.Add(this.btnDstFile);
			this.Controls.Add(this.txtDstFile);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnAbout);
			this.Controls.Add(this.chkRun);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "frmMain";
			this.Text = "PDF-XChange 3.0 SDK Examples";
			this.Load += new System.EventHandler(this.frmMain_Load);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Runs the message loop until this form closes, which ends the program.
			Application.Run(new frmMain());
		}
		
		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		private void btnAbout_Click(object sender, System.EventArgs e)
		{
			frmAbout frmA = new frmAbout();
			// Modal: the main form is blocked until the About box closes.
			frmA.ShowDialog(this);
		}
		
		//*************************************************************************
		//*************************************************************************
		//*************************************************************************		
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// The document handle from PXC_NewDocument, which every later PXC_ call and the
			// example functions use.
			int Doc;
			uint res;
		
			// Checked before any library call, so no document is created without a target. Then
			// the current directory is set to the executable's folder, because the save dialog may
			// have changed it and relative paths would resolve elsewhere.
			if (m_DstFileName.Length == 0)
			{
				MessageBox.Show(this, "Please select destination File");
				return;
			}
			// SET CURRENT DIR
			//
			SetCurrentDirectory(Application.StartupPath);

			// CREATE DOCUMENT BY REG KEY
			//
			res = TALNONEX_Funcs.PXC_NewDocument(out Doc, "<YOUR REG KEY>", "<YOUR DEV CODE>");
			// When creation fails there is no document to release, so the method returns without a
			// message.
			if (Common.IS_DS_FAILED(res)) {
				return;
			}
			// MODIFY TITLE, AUTHOR, ETC
			//
			TALNONEX_Funcs.PXC_SetDocumentInfoA(Doc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Author, "Acme Labs");
			// Each call sets one standard info field; the same handle is passed through unchanged.
			TALNONEX_Funcs.PXC_SetDocumentInfoA(Doc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Title, "PDF-XChange 3.0 Examples");
			TALNONEX_Funcs.PXC_SetDocumentInfoA(Doc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Creator, "PDF-XChange 3.0");
			TALNONEX_Funcs.PXC_SetDocumentInfoA(Doc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Keywords, "PDF-XChange; Examples; 3.0; C#");
									
			// ENABLE LINK ANALYZER
			//
			TALNONEX_Funcs.PXC_EnableLinkAnalyzer(Doc, true);
			
			// SET COMPRESSION
			//
			TALNONEX_Funcs.PXC_SetCompression(Doc, false, 
										false, 
										TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, 75,
										TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto,
										TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto);

			// CALL EXAMPLE FUNCTION
			//
			if (rdoArcs.Checked) {
				// Only the first checked button in this chain runs. frmMain_Load checks rdoArcs,
				// so one branch normally runs and fills the document before it is written.
				ex_arcs.Ex_Arcs(Doc);
			} else if (rdoPolygons.Checked) {
				ex_curves.Ex_Curves(Doc);
			} else if (rdoFilling.Checked) {
				ex_filling.Ex_Filling(Doc);
			} else if (rdoStrokes.Checked) {
				ex_stroke.Ex_Stroke(Doc);
			} else if (rdoText.Checked) {
				ex_text.Ex_Text(Doc);
			} else if (rdoCS.Checked) {
				ex_ctrans.Ex_CTrans(Doc);
			} else if (rdoImages.Checked) {
				ex_images.Ex_Images(Doc);
			} else if (rdoWater.Checked) {
				ex_water.Ex_Water(Doc);
			} else if (rdoOutlines.Checked) {
				ex_outlines.Ex_Outlines(Doc);
			} else if (rdoPageTrans.Checked) {
				ex_page_trans.Ex_Transition(Doc);
			} else if (rdoPageDur.Checked) {
				ex_dur.Ex_Dur(Doc);
			}
			
			// GENERATE FLAGS
			//
			int Flags = 0;
			// Flags starts at 0 and gets bit value 8 only when chkRun is ticked, so it is either 0
			// or 8.
			if(chkRun.Checked)
			{
				Flags |= 8;
			}
			// The path length is passed with the path, counted in UTF-16 characters of the string.
			res = TALNONEX_Funcs.PXC_WriteDocumentExA(Doc, m_DstFileName, m_DstFileName.Length, Flags, "");
			// RELEASE DOCUMENT
			//
			TALNONEX_Funcs.PXC_ReleaseDocument(Doc);
			// The handle is released before this check, so it is freed whether or not the write
			// succeeded.
			if (Common.IS_DS_FAILED(res)) {
				MessageBox.Show(this, "Could not write destination File");
			}
		}

		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}
		
		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		private void frmMain_Load(object sender, System.EventArgs e)
		{
			// Sets the defaults when the form first loads: the viewer option is on and the Arcs
			// example is selected.
			chkRun.Checked = true;
			rdoArcs.Checked = true;
		}

		//*************************************************************************
		//*************************************************************************
		//*************************************************************************
		private void btnDstFile_Click(object sender, System.EventArgs e)
		{
            // If the dialog is cancelled, the earlier path, or the empty string, is kept.
            if (DialogResult.OK == saveFileDlg.ShowDialog(this))
            {
                m_DstFileName = saveFileDlg.FileName;
                // The box is read-only, so the save dialog is the only way to change the
                // destination.
                txtDstFile.Text = m_DstFileName;
             }
		}
	}
}
