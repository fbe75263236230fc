/*
 * A Windows Forms test window that sends output to one named PDF printer in three ways: drawing a
 * page with PrintDocument, shell-printing a .doc file with the printto verb, or printing the page
 * loaded in an embedded web browser. On load it registers two named window messages and stores
 * this window's handle in the current user's registry. WndProc routes those messages to
 * OnDocStart, which writes per-job save, compression, font and run-after options into a registry
 * key named after the message parameter. It also routes them to OnDocEnd, which restores the
 * default printer after a browser print and reports completion. The radio buttons swap the option
 * panes, and the browser's navigation events gate the Go button.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Threading;
using System.Diagnostics;

namespace CSharpExAPI
{
	public class frmMain : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox grpType;
		private System.Windows.Forms.RadioButton rdoIE;
		private System.Windows.Forms.GroupBox grpOptions;
		private System.Windows.Forms.CheckBox chkRun;
		private System.Windows.Forms.CheckBox chkUseComp;
		private System.Windows.Forms.CheckBox chkEmbFonts;
		private System.Windows.Forms.Label lblResFile;
		private System.Windows.Forms.TextBox txtResFile;
		private System.Windows.Forms.Button btnBrowse;
		private System.Windows.Forms.Button btnAbout;
		private System.Windows.Forms.Button btnGo;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnFPBrowse;
		private System.Windows.Forms.TextBox txtFP;
		private System.Windows.Forms.Label lblFP;
		private System.Windows.Forms.Label lbl_IE_Url;
		private System.Windows.Forms.TextBox txt_IE_URL;
		private System.Windows.Forms.Button btn_IE_Go;
		private AxSHDocVw.AxWebBrowser axWebBrowser;
		private System.Windows.Forms.Panel paneFP;
		private System.Windows.Forms.Panel paneIE;
		/// <summary>
		/// Exact installed printer name that native printing matches against and that browser
		/// printing sets as the default.
		/// </summary>
		private const string m_cstrPrinterName = "PDF-XChange 3.0";
		/// <summary>
		/// The same name wrapped in quotes, so the shell passes it as a single printto argument
		/// despite its spaces.
		/// </summary>
		private const string m_csWordPrinterName = "\"PDF-XChange 3.0\"";
		/// <summary>
		/// Message ids from RegWndMsg, assigned in InitializeDriver; WndProc compares every
		/// incoming message against them.
		/// </summary>
		private int m_MsgStart;
		private int m_MsgEnd;
		private System.Windows.Forms.GroupBox grpProps;
		private System.Windows.Forms.RadioButton rdoFP;
		private System.Windows.Forms.RadioButton rdoNP;
		private System.Windows.Forms.OpenFileDialog ofDlg;
		private System.Windows.Forms.Label lblIEStatus;
		private System.Windows.Forms.SaveFileDialog sfDlg;
		/// <summary>
		/// Set once the browser completes its first document, so selecting the browser option
		/// navigates automatically only the first time.
		/// </summary>
		private bool m_bUrlLoaded;
		/// <summary>
		/// True while a browser print has switched the default printer and OnDocEnd has not yet
		/// restored it.
		/// </summary>
		private bool m_bNeedSetDefPrnAfterPrint = false;
		/// <summary>
		/// Default printer name saved before a browser print, restored by OnDocEnd.
		/// </summary>
		private string m_DefPrinter;

		const int ERROR_FILE_NOT_FOUND = 2;
		const int ERROR_ACCESS_DENIED = 5;

		/// <summary>
		/// RegisterWindowMessage returns the same id to every process that registers the same
		/// string, which lets both sides agree on message numbers.
		/// </summary>
		[DllImport("user32", EntryPoint = "RegisterWindowMessageA")]
		public static extern int RegWndMsg([MarshalAs(UnmanagedType.LPStr)] string str);

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public frmMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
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
		private void InitializeComponent() {
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
			this.grpType = new System.Windows.Forms.GroupBox();
			this.rdoIE = new System.Windows.Forms.RadioButton();
			this.rdoFP = new System.Windows.Forms.RadioButton();
			this.rdoNP = new System.Windows.Forms.RadioButton();
			this.grpProps = new System.Windows.Forms.GroupBox();
			this.paneIE = new System.Windows.Forms.Panel();
			this.lblIEStatus = new System.Windows.Forms.Label();
			this.axWebBrowser = new AxSHDocVw.AxWebBrowser();
			this.btn_IE_Go = new System.Windows.Forms.Button();
			this.txt_IE_URL = new System.Windows.Forms.TextBox();
			this.lbl_IE_Url = new System.Windows.Forms.Label();
			this.paneFP = new System.Windows.Forms.Panel();
			this.lblFP = new System.Windows.Forms.Label();
			this.btnFPBrowse = new System.Windows.Forms.Button();
			this.txtFP = new System.Windows.Forms.TextBox();
			this.grpOptions = new System.Windows.Forms.GroupBox();
			this.btnBrowse = new System.Windows.Forms.Button();
			this.txtResFile = new System.Windows.Forms.TextBox();
			this.lblResFile = new System.Windows.Forms.Label();
			this.chkEmbFonts = new System.Windows.Forms.CheckBox();
			this.chkUseComp = new System.Windows.Forms.CheckBox();
			this.chkRun = new System.Windows.Forms.CheckBox();
			this.btnAbout = new System.Windows.Forms.Button();
			this.btnGo = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.ofDlg = new System.Windows.Forms.OpenFileDialog();
			this.sfDlg = new System.Windows.Forms.SaveFileDialog();
			this.grpType.SuspendLayout();
			this.grpProps.SuspendLayout();
			this.paneIE.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.axWebBrowser)).BeginInit();
			this.paneFP.SuspendLayout();
			this.grpOptions.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpType
			// 
			this.grpType.Controls.Add(this.rdoIE);
			this.grpType.Controls.Add(this.rdoFP);
			this.grpType.Controls.Add(this.rdoNP);
			this.grpType.Location = new System.Drawing.Point(8, 8);
			this.grpType.Name = "grpType";
			this.grpType.Size = new System.Drawing.Size(136, 120);
			this.grpType.TabIndex = 0;
			this.grpType.TabStop = false;
			this.grpType.Text = "Type:";
			// 
			// rdoIE
			// 
			this.rdoIE.Location = new System.Drawing.Point(8, 72);
			this.rdoIE.Name = "rdoIE";
			this.rdoIE.TabIndex = 2;
			this.rdoIE.Text = "&IE Explorer";
			this.rdoIE.CheckedChanged += new System.EventHandler(this.rdoIE_CheckedChanged);
			// 
			// rdoFP
			// 
			this.rdoFP.Checked = true;
			this.rdoFP.Location = new System.Drawing.Point(8, 48);
			this.rdoFP.Name = "rdoFP";
			this.rdoFP.TabIndex = 1;
			this.rdoFP.TabStop = true;
			this.rdoFP.Text = "&Print .doc File";
			this.rdoFP.CheckedChanged += new System.EventHandler(this.rdoFP_CheckedChanged);
			// 
			// rdoNP
			// 
			this.rdoNP.Location = new System.Drawing.Point(8, 24);
			this.rdoNP.Name = "rdoNP";
			this.rdoNP.TabIndex = 0;
			this.rdoNP.Text = "&Native Printing";
			this.rdoNP.CheckedChanged += new System.EventHandler(this.rdoNatPrint_CheckedChanged);
			// 
			// grpProps
			// 
			this.grpProps.Controls.Add(this.paneIE);
			this.grpProps.Controls.Add(this.paneFP);
			this.grpProps.Location = new System.Drawing.Point(152, 8);
			this.grpProps.Name = "grpProps";
			this.grpProps.Size = new System.Drawing.Size(368, 248);
			this.grpProps.TabIndex = 1;
			this.grpProps.TabStop = false;
			this.grpProps.Text = "SSS";
			// 
			// paneIE
			// 
			this.paneIE.Controls.Add(this.lblIEStatus);
			this.paneIE.Controls.Add(this.axWebBrowser);
			this.paneIE.Controls.Add(this.btn_IE_Go);
			this.paneIE.Controls.Add(this.txt_IE_URL);
			this.paneIE.Controls.Add(this.lbl_IE_Url);
			this.paneIE.Location = new System.Drawing.Point(8, 16);
			this.paneIE.Name = "paneIE";
			this.paneIE.Size = new System.Drawing.Size(352, 224);
			this.paneIE.TabIndex = 2;
			// 
			// lblIEStatus
			// 
			this.lblIEStatus.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.lblIEStatus.Location = new System.Drawing.Point(0, 208);
			this.lblIEStatus.Name = "lblIEStatus";
			this.lblIEStatus.Size = new System.Drawing.Size(352, 16);
			this.lblIEStatus.TabIndex = 4;
			this.lblIEStatus.Visible = false;
			// 
			// axWebBrowser
			// 
			this.axWebBrowser.ContainingControl = this;
			this.axWebBrowser.Enabled = true;
			this.axWebBrowser.Location = new System.Drawing.Point(8, 48);
			this.axWebBrowser.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axWebBrowser.OcxState")));
			this.axWebBrowser.Size = new System.Drawing.Size(336, 160);
			this.axWebBrowser.TabIndex = 3;
			this.axWebBrowser.TabStop = false;
			// 
			// btn_IE_Go
			// 
			this.btn_IE_Go.Location = new System.Drawing.Point(304, 16);
			this.btn_IE_Go.Name = "btn_IE_Go";
			this.btn_IE_Go.Size = new System.Drawing.Size(40, 23);
			this.btn_IE_Go.TabIndex = 2;
			this.btn_IE_Go.Text = "Go";
			this.btn_IE_Go.Click += new System.EventHandler(this.btn_IE_Go_Click);
			// 
			// txt_IE_URL
			// 
			this.txt_IE_URL.Location = new System.Drawing.Point(48, 16);
			this.txt_IE_URL.Name = "txt_IE_URL";
			this.txt_IE_URL.Size = new System.Drawing.Size(248, 20);
			this.txt_IE_URL.TabIndex = 1;
			this.txt_IE_URL.Text = "http://www.sample-vendor.example/";
			this.txt_IE_URL.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txt_IE_URL_KeyPress);
			// 
			// lbl_IE_Url
			// 
			this.lbl_IE_Url.Location = new System.Drawing.Point(8, 16);
			this.lbl_IE_Url.Name = "lbl_IE_Url";
			this.lbl_IE_Url.Size = new System.Drawing.Size(40, 16);
			this.lbl_IE_Url.TabIndex = 0;
			this.lbl_IE_Url.Text = "URL:";
			// 
			// paneFP
			// 
			this.paneFP.Controls.Add(this.lblFP);
			this.paneFP.Controls.Add(this.btnFPBrowse);
			this.paneFP.Controls.Add(this.txtFP);
			this.paneFP.Location = new System.Drawing.Point(8, 24);
			this.paneFP.Name = "paneFP";
			this.paneFP.Size = new System.Drawing.Size(336, 56);
			this.paneFP.TabIndex = 1;
			// 
			// lblFP
			// 
			this.lblFP.Location = new System.Drawing.Point(8, 16);
			this.lblFP.Name = "lblFP";
			this.lblFP.Size = new System.Drawing.Size(72, 16);
			this.lblFP.TabIndex = 4;
			this.lblFP.Text = "File to Print:";
			// 
			// btnFPBrowse
			// 
			this.btnFPBrowse.Location = new System.Drawing.Point(272, 16);
			this.btnFPBrowse.Name = "btnFPBrowse";
			this.btnFPBrowse.Size = new System.Drawing.Size(56, 23);
			this.btnFPBrowse.TabIndex = 3;
			this.btnFPBrowse.Text = "Browse";
			this.btnFPBrowse.Click += new System.EventHandler(this.btnFPBrowse_Click);
			// 
			// txtFP
			// 
			this.txtFP.Location = new System.Drawing.Point(80, 16);
			this.txtFP.Name = "txtFP";
			this.txtFP.ReadOnly = true;
			this.txtFP.Size = new System.Drawing.Size(184, 20);
			this.txtFP.TabIndex = 2;
			this.txtFP.TabStop = false;
			this.txtFP.Text = "";
			// 
			// grpOptions
			// 
			this.grpOptions.Controls.Add(this.btnBrowse);
			this.grpOptions.Controls.Add(this.txtResFile);
			this.grpOptions.Controls.Add(this.lblResFile);
			this.grpOptions.Controls.Add(this.chkEmbFonts);
			this.grpOptions.Controls.Add(this.chkUseComp);
			this.grpOptions.Controls.Add(this.chkRun);
			this.grpOptions.Location = new System.Drawing.Point(8, 272);
			this.grpOptions.Name = "grpOptions";
			this.grpOptions.Size = new System.Drawing.Size(512, 88);
			this.grpOptions.TabIndex = 2;
			this.grpOptions.TabStop = false;
			this.grpOptions.Text = "Options:";
			// 
			// btnBrowse
			// 
			this.btnBrowse.Location = new System.Drawing.Point(416, 56);
			this.btnBrowse.Name = "btnBrowse";
			this.btnBrowse.TabIndex = 5;
			this.btnBrowse.Text = "&Browse";
			this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
			// 
			// txtResFile
			// 
			this.txtResFile.Location = new System.Drawing.Point(72, 56);
			this.txtResFile.Name = "txtResFile";
			this.txtResFile.ReadOnly = true;
			this.txtResFile.Size = new System.Drawing.Size(336, 20);
			this.txtResFile.TabIndex = 4;
			this.txtResFile.TabStop = false;
			this.txtResFile.Text = "c:\\sample.pdf";
			// 
			// lblResFile
			// 
			this.lblResFile.Location = new System.Drawing.Point(8, 56);
			this.lblResFile.Name = "lblResFile";
			this.lblResFile.Size = new System.Drawing.Size(64, 16);
			this.lblResFile.TabIndex = 3;
			this.lblResFile.Text = "Result &File:";
			// 
			// chkEmbFonts
			// 
			this.chkEmbFonts.Location = new System.Drawing.Point(384, 16);
			this.chkEmbFonts.Name = "chkEmbFonts";
			this.chkEmbFonts.Size = new System.Drawing.Size(120, 24);
			this.chkEmbFonts.TabIndex = 2;
			this.chkEmbFonts.Text = "&Embedded Fonts";
			// 
			// chkUseComp
			// 
			this.chkUseComp.Checked = true;
			this.chkUseComp.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkUseComp.Location = new System.Drawing.Point(272, 16);
			this.chkUseComp.Name = "chkUseComp";
			this.chkUseComp.Size = new System.Drawing.Size(128, 24);
			this.chkUseComp.TabIndex = 1;
			this.chkUseComp.Text = "Use &Compression";
			// 
			// chkRun
			// 
			this.chkRun.Checked = true;
			this.chkRun.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkRun.Location = new System.Drawing.Point(8, 16);
			this.chkRun.Name = "chkRun";
			this.chkRun.Size = new System.Drawing.Size(288, 24);
			this.chkRun.TabIndex = 0;
			this.chkRun.Text = "&Run Default Application for PDF files after Printing";
			// 
			// btnAbout
			// 
			this.btnAbout.Location = new System.Drawing.Point(8, 368);
			this.btnAbout.Name = "btnAbout";
			this.btnAbout.Size = new System.Drawing.Size(75, 24);
			this.btnAbout.TabIndex = 3;
			this.btnAbout.Text = "&About...";
			this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
			// 
			// btnGo
			// 
			this.btnGo.Location = new System.Drawing.Point(424, 368);
			this.btnGo.Name = "btnGo";
			this.btnGo.Size = new System.Drawing.Size(75, 24);
			this.btnGo.TabIndex = 5;
			this.btnGo.Text = "&Go";
			this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(344, 368);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 24);
			this.btnClose.TabIndex = 4;
			this.btnClose.Text = "&Close";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// ofDlg
			// 
			this.ofDlg.Filter = "Word files (*.doc)|*.doc";
			// 
			// sfDlg
			// 
			this.sfDlg.Filter = "PDF files (*.pdf)|*.pdf";
			// 
			// frmMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(528, 406);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnGo);
			this.Controls.Add(this.btnAbout);
			this.Controls.Add(this.grpOptions);
			this.Controls.Add(this.grpProps);
			this.Controls.Add(this.grpType);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "frmMain";
			this.Text = "PDF-XChange 3.0 Printer API Test";
			this.Load += new System.EventHandler(this.frmMain_Load);
			this.grpType.ResumeLayout(false);
			this.grpProps.ResumeLayout(false);
			this.paneIE.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.axWebBrowser)).EndInit();
			this.paneFP.ResumeLayout(false);
			this.grpOptions.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			bool bRes;
			// The mutex is created already owned; bRes is false when the name already exists, so a
			// second instance exits without opening a window.
			using ( System.Threading.Mutex m = new System.Threading.Mutex( true, "Dummy Guard Mutex", out bRes ) )
			{
				if ( !bRes )
					return;
				Application.Run( new frmMain() );
			}
		}

		private void frmMain_Load(object sender, System.EventArgs e)
		{
			// Matches the designer default, where the .doc option is checked, so the file pane is
			// the one shown at start.
			ShowPane( false );
			InitializeDriver();
			axWebBrowser.DocumentComplete += new AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEventHandler( axWebBrowser_DocumentComplete );
			axWebBrowser.BeforeNavigate2 += new AxSHDocVw.DWebBrowserEvents2_BeforeNavigate2EventHandler( axWebBrowser_BeforeNavigate2 );
			lblIEStatus.Text = "Please wait while downloading URL";
			// Stretch the browser to 10 pixels above the pane bottom while the status label is
			// hidden.
			axWebBrowser.Height = paneIE.Bottom - axWebBrowser.Top - 10;
			m_bUrlLoaded = false;
			m_DefPrinter = "";
		}

		private void AlignCenter( Panel pane )
		{
			// Centres the pane in the group box, e.g. a 336x56 pane in 368x248 gets Left 16 and
			// Top 96.
			pane.Left = ( grpProps.Width - pane.Width ) / 2;
			pane.Top  = ( grpProps.Height - pane.Height ) / 2;
		}

		private void HidePane()
		{
			paneIE.Visible = false;
			paneFP.Visible = false;
			// Trim removes only leading and trailing ampersands, so "&Native Printing" becomes
			// "Native Printing" for the caption.
			grpProps.Text = rdoNP.Text.Trim('&');
		}

		private void ShowPane( bool bIE )
		{
			paneIE.Visible = bIE;
			paneFP.Visible = !bIE;
			AlignCenter( paneIE.Visible? paneIE: paneFP );
			grpProps.Text = paneIE.Visible? rdoIE.Text.Trim('&'): rdoFP.Text.Trim('&');
		}

		private void rdoNatPrint_CheckedChanged(object sender, System.EventArgs e)
		{
			HidePane();
			if ( !btnGo.Enabled )
				btnGo.Enabled = true;
		}

		private void rdoFP_CheckedChanged(object sender, System.EventArgs e)
		{
			ShowPane( false );
			if ( !btnGo.Enabled )
				btnGo.Enabled = true;
		}

		private void rdoIE_CheckedChanged(object sender, System.EventArgs e)
		{
			ShowPane( true );
			if ( !m_bUrlLoaded )
				btn_IE_Go_Click( sender, e );
			// Go follows the Tag that the browser events keep, so it stays disabled while a page
			// is still loading.
			btnGo.Enabled = (bool)btnGo.Tag;
		}

		/// <summary>
		/// Maps the checked radio button to the case numbers btnGo_Click switches on; 0 means none
		/// is checked.
		/// </summary>
		private int GetOperation()
		{
			if ( rdoNP.Checked )
				return 1;
			if ( rdoFP.Checked )
				return 2;
			if ( rdoIE.Checked )
				return 3;
			return 0;
		}

		private void btnBrowse_Click(object sender, System.EventArgs e)
		{
			if ( sfDlg.ShowDialog( this ) == DialogResult.OK )
				txtResFile.Text = sfDlg.FileName;
		}

		private void btnFPBrowse_Click(object sender, System.EventArgs e)
		{
			if ( ofDlg.ShowDialog( this ) == DialogResult.OK )
				txtFP.Text = ofDlg.FileName;
		}

		private void txt_IE_URL_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			// Enter in the URL box acts like the Go button beside it.
			if ( e.KeyChar == '\r' )
				btn_IE_Go_Click( sender, e );
		}

		private void btn_IE_Go_Click(object sender, System.EventArgs e)
		{
			// The boxed 0 is passed for all four optional Navigate arguments (flags, target frame,
			// post data, headers).
			object objVoid = 0;
			axWebBrowser.Navigate( IEUrl, ref objVoid, ref objVoid, ref objVoid, ref objVoid );
		}

		private void axWebBrowser_DocumentComplete(object sender, AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent e)
		{
			axWebBrowser.Height = paneIE.Bottom - axWebBrowser.Top - 10;
			lblIEStatus.Visible = false;
			if ( !m_bUrlLoaded )
				m_bUrlLoaded = true;
			btnGo.Enabled = true;
			btnGo.Tag = true;
		}

		private void axWebBrowser_BeforeNavigate2(object sender, AxSHDocVw.DWebBrowserEvents2_BeforeNavigate2Event e)
		{
			// Shrink the browser so the "please wait" label below it is visible, and block
			// printing until DocumentComplete re-enables Go.
			axWebBrowser.Height = lblIEStatus.Top - axWebBrowser.Top - 10;
			lblIEStatus.Visible = true;
			btnGo.Enabled = false;
			btnGo.Tag = false;
		}

		private string ResFileName
		{
			get { return txtResFile.Text; }
		}

		private string FPFileName
		{
			get { return txtFP.Text; }
		}

		private string IEUrl
		{
			get { return txt_IE_URL.Text; }
		}

		private bool UseCompression
		{
			get { return chkUseComp.Checked; }
		}

		private bool UseEmbeddedFonts
		{
			get { return chkEmbFonts.Checked; }
		}

		private bool RunDefApp
		{
			get { return chkRun.Checked; }
		}

		private string RegistrationKey
		{
			get { return "<YOUR REGISTRATION KEY HERE>"; }
		}

		private string DeveloperCode
		{
			get { return "<YOUR DEVELOPER CODE HERE>"; }
		}

		private void InitializeDriver()
		{
			m_MsgStart = RegWndMsg( "TALNONEX3_StartDoc" );
			m_MsgEnd = RegWndMsg( "TALNONEX3_DocSaved" );
			string strRoot = @"Software\Tracker Software\PDF-XChange 3.0\Drivers\Control\Receips";
			// CreateSubKey opens the key or creates it if missing; the value holds this window's
			// handle as an int.
			RegistryKey key = Registry.CurrentUser.CreateSubKey( strRoot );
			key.SetValue( "CSharp.Examp", this.Handle.ToInt32() );
			key.Close();
		}

		protected override void WndProc( ref Message m )
		{
			// Only the two registered ids are consumed here; every other message goes to the base
			// form handler.
			if ( m.Msg == m_MsgStart )
				OnDocStart( (int)m.LParam );
			else if ( m.Msg == m_MsgEnd )
				OnDocEnd();
			else
				base.WndProc( ref m );
		}

		private void OnDocStart( int lparam )
		{
			// Hex of the message parameter, left-padded with zeros to eight digits, e.g. 0x1A2B
			// gives "00001A2B", becomes the job's subkey name.
			string strHandle = String.Format( "{0:X}", lparam );
			strHandle = new string( '0', 8 - strHandle.Length ) + strHandle;
			string strSubKey = @"Software\Tracker Software\PDF-XChange 3.0\Drivers\Control\" + strHandle;
			RegistryKey key = Registry.CurrentUser.CreateSubKey( strSubKey );
			key.SetValue( "Save.FullFileName", ResFileName );
			key.SetValue( "Save.ShowSaveDialog", "No" );
			key.SetValue( "Save.WhenExists", "Overwrite" );
			// Writes the options checked in the form; the save settings above fix the output path,
			// suppress the save dialog and overwrite an existing file.
			if ( UseCompression )
			{
				key.SetValue( "Compression.Graphics", "Yes" );
				key.SetValue( "Compression.ASCII", "No" );
				key.SetValue( "Compression.Text", "Yes" );
				key.SetValue( "Compression.Color.Method", "Auto" );
				key.SetValue( "Compression.Indexed.Method", "Auto" );
				key.SetValue( "Compression.Mono.Method", "Auto" );
			}
			else
			{
				key.SetValue( "Compression.Graphics", "No" );
				key.SetValue( "Compression.Text", "No" );
				key.SetValue( "Compression.Color.Method", "None" );
				key.SetValue( "Compression.Indexed.Method", "None" );
				key.SetValue( "Compression.Mono.Method", "None" );
			}
			key.SetValue( "Fonts.Embedd.All", UseEmbeddedFonts? "1": "0" );
			key.SetValue( "Save.App.Run", RunDefApp? "default": "none" );
			key.SetValue( "Reg.Key", RegistrationKey );
			key.SetValue( "Reg.DevCode", DeveloperCode );
			key.Close();
		}

		private void OnDocEnd()
		{
			// Clearing the flag before Set keeps a later job's end message from restoring the
			// printer a second time.
			if ( m_bNeedSetDefPrnAfterPrint )
			{
				m_bNeedSetDefPrnAfterPrint = false;
				DefPrinter.Set( m_DefPrinter );
			}
			// The message box appears only when no viewer is launched after printing.
			if ( !RunDefApp )
				MessageBox.Show( this, "An operation of print via PDF-XChange 3.0 has done successfully.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information );
		}

		private void btnGo_Click(object sender, System.EventArgs e)
		{
			switch ( GetOperation() )
			{
				case 1:
					// Prints one page through pd_PrintPage only when a printer with exactly this
					// name is installed; the return skips the not-found message.
					for ( int i=0; i < PrinterSettings.InstalledPrinters.Count; i++ )
					{
						if ( PrinterSettings.InstalledPrinters[i] == m_cstrPrinterName )
						{
							using ( PrintDocument pd = new PrintDocument() )
							{
								pd.PrinterSettings.PrinterName = m_cstrPrinterName;
								pd.PrintPage += new PrintPageEventHandler( pd_PrintPage );
								pd.Print();
							}
							return;
						}
					}
					MessageBox.Show( this, "Sorry, a printer by name \"" + m_cstrPrinterName + "\" was not found - please ensure that a printer of this name exists and has been correctly installed", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information );
				break;
				case 2:
					// An empty path, the state until Browse is used, shows a prompt instead of
					// launching anything.
					if ( FPFileName.Length > 0 )
					{
						try
						{
							using ( Process pp = new Process() )
							{
								pp.StartInfo.FileName = FPFileName;
								// The printto verb hands the file to the application registered
								// for .doc files, with the printer name as its argument.
								pp.StartInfo.Verb = "printto";
								pp.StartInfo.CreateNoWindow = true;
								pp.StartInfo.Arguments = m_csWordPrinterName;
								pp.StartInfo.UseShellExecute = true;
								pp.Start();
							}
						}
						catch ( Win32Exception ex )
						{
							string strError = "";
							// Only error codes 2 and 5 get a reason text; any other code leaves
							// strError empty.
							if ( ex.NativeErrorCode == ERROR_FILE_NOT_FOUND )
								strError = "File not found";
							else if ( ex.NativeErrorCode == ERROR_ACCESS_DENIED )
								strError = "Access denied";
							MessageBox.Show( this, "Sorry, operation has failed because " + strError + ".", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error );
						}
					}
					else
					{
						MessageBox.Show( this, "Please select file to print", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information );
						return;
					}
				break;
				case 3:
					// ExecWB with DONTPROMPTUSER prints to the default printer, so the default is
					// switched to the PDF printer first. The old name is saved here for OnDocEnd
					// to restore, unless an earlier job's restore is still pending.
					if ( !m_bNeedSetDefPrnAfterPrint )
						DefPrinter.Get( ref m_DefPrinter );
					DefPrinter.Set( m_cstrPrinterName );
					object pvaIn = null;
					object pvaOut = null;
					axWebBrowser.ExecWB( SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_DONTPROMPTUSER, ref pvaIn, ref pvaOut );
					// Set after ExecWB so OnDocEnd knows the default printer must be put back.
					m_bNeedSetDefPrnAfterPrint = true;
				break;
				default:
				break;
			}
		}
		private void pd_PrintPage( object sender, PrintPageEventArgs ev )
		{
			string str = "Sample printing from C# using PDF-XChange 3.0";
			float nXPos = 0;
			float nYPos = 0;
			// Mirror lines are placed upward from the page bottom while nYPos moves downward from
			// the top.
			float nYPosMirror = ev.PageBounds.Height;
			int i = 0;
			using ( Pen p = new Pen( Color.FromArgb(255, 215, 0), 5 ) )
			{
				// The four lines form a 5-pixel border inset by the pen width; the circle below
				// has a diameter of half the page height and is centred on the page.
				ev.Graphics.DrawLine( p, p.Width/2, nYPos+p.Width, ev.PageBounds.Width-p.Width/2, nYPos+p.Width );
				ev.Graphics.DrawLine( p, p.Width, nYPos+p.Width, p.Width, ev.PageBounds.Height-p.Width );
				ev.Graphics.DrawLine( p, ev.PageBounds.Width-p.Width, nYPos+p.Width, ev.PageBounds.Width-p.Width, ev.PageBounds.Height-p.Width );
				ev.Graphics.DrawLine( p, p.Width/2, ev.PageBounds.Height-p.Width, ev.PageBounds.Width-p.Width/2, ev.PageBounds.Height-p.Width );
				int d = ev.PageBounds.Height/2;
				int nXPosCircle = ( ev.PageBounds.Width-d )/2;
				int nYPosCircle = ( ev.PageBounds.Height-d )/2;
				ev.Graphics.DrawEllipse( p, nXPosCircle, nYPosCircle, d, d );
				using ( Brush br = new SolidBrush(Color.Black) )
				{
					while(true)
					{
						// The post-increment gives font sizes 8, 13, 18 and so on, one per pass.
						using ( Font f = new Font("Arial", 8 + 5 * i++) )
						{
							SizeF theSize = ev.Graphics.MeasureString(str, f);
							nXPos = ev.PageBounds.Left + ( ev.PageBounds.Width - theSize.Width ) / 2;
							nYPos = nYPos + theSize.Height;
							// On the first pass nYPos equals the first line height h, so the
							// mirror line lands at Height minus 2h, matching the top line's
							// margin.
							if ( i == 1 )
								nYPosMirror -= nYPos;
							nYPosMirror -= theSize.Height;
							// The loop ends only when a line measures wider than the page, and
							// that line is not drawn.
							if(theSize.Width > ev.PageBounds.Width)
								break;
							// Print text
							ev.Graphics.DrawString(
								str,
								f,
								br,
								nXPos,
								nYPos
								);
							ev.Graphics.DrawString(
								str,
								f,
								br,
								nXPos,
								nYPosMirror
								);
						}
					}
				}
			}
			ev.HasMorePages = false;
		}

		private void btnAbout_Click(object sender, System.EventArgs e)
		{
			frmAbout dlg = new frmAbout();
			dlg.ShowDialog( this );
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close ();
		}
	}
}
