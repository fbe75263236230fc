/*
 * A Windows Forms front end that collects server, proxy, form-field and header settings and
 * uploads one file over FTP or HTTP through the NetLib native calls. The radio buttons and
 * checkboxes decide which controls are enabled, through ShowFtp, ShowProxyServer and
 * ShowDefProxySettings, and store the chosen service in m_nType. On Upload, DoUpload copies the
 * text fields into zero-filled byte buffers inside NetLib structures and creates a handle with
 * NXC_xTP_Init. It then adds fields, headers and the file, sends, and frees the handle.
 * btnUpload_Click turns the returned code into status text.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace NetXtp
{
	public class MainForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox grpServerInfo;
		private System.Windows.Forms.RadioButton rdoFTP;
		private System.Windows.Forms.CheckBox chkPassiveMode;
		private System.Windows.Forms.RadioButton rdoHTTP;
		private System.Windows.Forms.Label lblAddress;
		private System.Windows.Forms.TextBox txtAddress;
		private System.Windows.Forms.Label lblPort;
		private System.Windows.Forms.Label lblAccountName;
		private System.Windows.Forms.TextBox txtAccountName;
		private System.Windows.Forms.Label lblPassword;
		private System.Windows.Forms.TextBox txtPassword;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.ListView lstForm;
		private System.Windows.Forms.ColumnHeader clhField;
		private System.Windows.Forms.ColumnHeader clhValue;
		private System.Windows.Forms.Button btnAdd;
		private System.Windows.Forms.Button btnRemove;
		private System.Windows.Forms.GroupBox grpProxy;
		private System.Windows.Forms.CheckBox chkUseDefProxySet;
		private System.Windows.Forms.Label lblProxyAddress;
		private System.Windows.Forms.TextBox txtProxyAddress;
		private System.Windows.Forms.Label lblProxyPort;
		private System.Windows.Forms.NumericUpDown udProxyPort;
		private System.Windows.Forms.Label lblProxyUser;
		private System.Windows.Forms.TextBox txtProxyUser;
		private System.Windows.Forms.Label lblProxyPassword;
		private System.Windows.Forms.TextBox txtProxyPassword;
		private System.Windows.Forms.GroupBox grpHttpHeader;
		private System.Windows.Forms.Button btnHeaderRemove;
		private System.Windows.Forms.Button btnHeaderAdd;
		private System.Windows.Forms.ListView lstHttpHeaders;
		private System.Windows.Forms.ColumnHeader columnHeader1;
		private System.Windows.Forms.ColumnHeader columnHeader2;
		private System.Windows.Forms.GroupBox grpFormParams2;
		private System.Windows.Forms.Label lblFile;
		private System.Windows.Forms.TextBox txtFile;
		private System.Windows.Forms.Button btnBrowse;
		private System.Windows.Forms.Label lblRemote;
		private System.Windows.Forms.TextBox txtRemote;
		private System.Windows.Forms.Label lblField;
		private System.Windows.Forms.TextBox txtField;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnUpload;
		private System.Windows.Forms.GroupBox grpStatus;
		private System.Windows.Forms.Label lblStatus;
		private System.Windows.Forms.CheckBox chkUseProxy;
		private System.Windows.Forms.OpenFileDialog openFileDlg;
		private System.Windows.Forms.NumericUpDown udPort;
		private System.Windows.Forms.ContextMenu mnuContext;

		/// <summary>
		/// These user32 imports pass window and menu handles as int; the constructor uses them to
		/// extend the window's system menu.
		/// </summary>
		[DllImport("user32.dll")]
		private static extern int GetSystemMenu(int hwnd, int bRevert);
		[DllImport("user32.dll")]
		private static extern int AppendMenu(int hMenu, int wFlags, int IDNewItem, string lpNewItem);

		/// <summary>
		/// Service chosen by the radio buttons; DoUpload reads it to decide whether proxy, form
		/// fields and headers apply, or the passive-mode flag instead.
		/// </summary>
		NetLib.NXC_Services m_nType = NetLib.NXC_Services.Service_FTP;
		
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public MainForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// Extend the System Menu under the application

			int hSysMenu;
			// A bRevert of 0 asks for the window's menu so it can be changed instead of reset;
			// reading Handle makes sure the window handle exists first.
			hSysMenu = GetSystemMenu(this.Handle.ToInt32(), 0);

			AppendMenu(hSysMenu, 0x0A00, 0, null);
			// Command id 666 is the value WndProc compares against, so the two must be changed
			// together.
			AppendMenu(hSysMenu, 0x0000, 666, "About...");
		}

		protected override void WndProc(ref Message m)
		{
			// The base class handles every message first, so the built-in system menu commands
			// keep working and the check below only adds the About case.
			base.WndProc(ref m);

			const int WM_SYSCOMMAND =  0x0112;  
			if ( m.Msg == WM_SYSCOMMAND )
			{
				// For WM_SYSCOMMAND, WParam carries the id of the chosen menu command.
				switch(m.WParam.ToInt32())
				{
					case 666:
					{
						frmAbout dlg = new frmAbout();
						dlg.ShowDialog(this);
						break;
					}
					default:
						break;
				}
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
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
			this.grpServerInfo = new System.Windows.Forms.GroupBox();
			this.txtPassword = new System.Windows.Forms.TextBox();
			this.lblPassword = new System.Windows.Forms.Label();
			this.txtAccountName = new System.Windows.Forms.TextBox();
			this.lblAccountName = new System.Windows.Forms.Label();
			this.udPort = new System.Windows.Forms.NumericUpDown();
			this.lblPort = new System.Windows.Forms.Label();
			this.txtAddress = new System.Windows.Forms.TextBox();
			this.lblAddress = new System.Windows.Forms.Label();
			this.rdoHTTP = new System.Windows.Forms.RadioButton();
			this.chkPassiveMode = new System.Windows.Forms.CheckBox();
			this.rdoFTP = new System.Windows.Forms.RadioButton();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.btnRemove = new System.Windows.Forms.Button();
			this.btnAdd = new System.Windows.Forms.Button();
			this.lstForm = new System.Windows.Forms.ListView();
			this.clhField = new System.Windows.Forms.ColumnHeader();
			this.clhValue = new System.Windows.Forms.ColumnHeader();
			this.grpProxy = new System.Windows.Forms.GroupBox();
			this.txtProxyPassword = new System.Windows.Forms.TextBox();
			this.lblProxyPassword = new System.Windows.Forms.Label();
			this.txtProxyUser = new System.Windows.Forms.TextBox();
			this.lblProxyUser = new System.Windows.Forms.Label();
			this.udProxyPort = new System.Windows.Forms.NumericUpDown();
			this.lblProxyPort = new System.Windows.Forms.Label();
			this.txtProxyAddress = new System.Windows.Forms.TextBox();
			this.lblProxyAddress = new System.Windows.Forms.Label();
			this.chkUseDefProxySet = new System.Windows.Forms.CheckBox();
			this.chkUseProxy = new System.Windows.Forms.CheckBox();
			this.grpHttpHeader = new System.Windows.Forms.GroupBox();
			this.btnHeaderRemove = new System.Windows.Forms.Button();
			this.btnHeaderAdd = new System.Windows.Forms.Button();
			this.lstHttpHeaders = new System.Windows.Forms.ListView();
			this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
			this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
			this.grpFormParams2 = new System.Windows.Forms.GroupBox();
			this.txtField = new System.Windows.Forms.TextBox();
			this.lblField = new System.Windows.Forms.Label();
			this.txtRemote = new System.Windows.Forms.TextBox();
			this.lblRemote = new System.Windows.Forms.Label();
			this.btnBrowse = new System.Windows.Forms.Button();
			this.txtFile = new System.Windows.Forms.TextBox();
			this.lblFile = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnUpload = new System.Windows.Forms.Button();
			this.grpStatus = new System.Windows.Forms.GroupBox();
			this.lblStatus = new System.Windows.Forms.Label();
			this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
			this.mnuContext = new System.Windows.Forms.ContextMenu();
			this.grpServerInfo.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.udPort)).BeginInit();
			this.groupBox1.SuspendLayout();
			this.grpProxy.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.udProxyPort)).BeginInit();
			this.grpHttpHeader.SuspendLayout();
			this.grpFormParams2.SuspendLayout();
			this.grpStatus.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpServerInfo
			// 
			this.grpServerInfo.Controls.Add(this.txtPassword);
			this.grpServerInfo.Controls.Add(this.lblPassword);
			this.grpServerInfo.Controls.Add(this.txtAccountName);
			this.grpServerInfo.Controls.Add(this.lblAccountName);
			this.grpServerInfo.Controls.Add(this.udPort);
			this.grpServerInfo.Controls.Add(this.lblPort);
			this.grpServerInfo.Controls.Add(this.txtAddress);
			this.grpServerInfo.Controls.Add(this.lblAddress);
			this.grpServerInfo.Controls.Add(this.rdoHTTP);
			this.grpServerInfo.Controls.Add(this.chkPassiveMode);
			this.grpServerInfo.Controls.Add(this.rdoFTP);
			this.grpServerInfo.Location = new System.Drawing.Point(8, 8);
			this.grpServerInfo.Name = "grpServerInfo";
			this.grpServerInfo.Size = new System.Drawing.Size(296, 200);
			this.grpServerInfo.TabIndex = 0;
			this.grpServerInfo.TabStop = false;
			this.grpServerInfo.Text = "Server info";
			// 
			// txtPassword
			// 
			this.txtPassword.Location = new System.Drawing.Point(96, 168);
			this.txtPassword.Name = "txtPassword";
			this.txtPassword.Size = new System.Drawing.Size(184, 20);
			this.txtPassword.TabIndex = 6;
			this.txtPassword.Text = "";
			// 
			// lblPassword
			// 
			this.lblPassword.Location = new System.Drawing.Point(8, 168);
			this.lblPassword.Name = "lblPassword";
			this.lblPassword.Size = new System.Drawing.Size(64, 16);
			this.lblPassword.TabIndex = 9;
			this.lblPassword.Text = "Password:";
			// 
			// txtAccountName
			// 
			this.txtAccountName.Location = new System.Drawing.Point(96, 144);
			this.txtAccountName.Name = "txtAccountName";
			this.txtAccountName.Size = new System.Drawing.Size(184, 20);
			this.txtAccountName.TabIndex = 5;
			this.txtAccountName.Text = "";
			// 
			// lblAccountName
			// 
			this.lblAccountName.Location = new System.Drawing.Point(8, 144);
			this.lblAccountName.Name = "lblAccountName";
			this.lblAccountName.Size = new System.Drawing.Size(80, 16);
			this.lblAccountName.TabIndex = 7;
			this.lblAccountName.Text = "Account name:";
			// 
			// udPort
			// 
			this.udPort.Location = new System.Drawing.Point(96, 120);
			this.udPort.Maximum = new System.Decimal(new int[] {
																   65535,
																   0,
																   0,
																   0});
			this.udPort.Name = "udPort";
			this.udPort.Size = new System.Drawing.Size(56, 20);
			this.udPort.TabIndex = 4;
			// 
			// lblPort
			// 
			this.lblPort.Location = new System.Drawing.Point(8, 120);
			this.lblPort.Name = "lblPort";
			this.lblPort.Size = new System.Drawing.Size(48, 16);
			this.lblPort.TabIndex = 5;
			this.lblPort.Text = "Port:";
			// 
			// txtAddress
			// 
			this.txtAddress.Location = new System.Drawing.Point(96, 96);
			this.txtAddress.Name = "txtAddress";
			this.txtAddress.Size = new System.Drawing.Size(184, 20);
			this.txtAddress.TabIndex = 3;
			this.txtAddress.Text = "";
			// 
			// lblAddress
			// 
			this.lblAddress.Location = new System.Drawing.Point(8, 96);
			this.lblAddress.Name = "lblAddress";
			this.lblAddress.Size = new System.Drawing.Size(56, 16);
			this.lblAddress.TabIndex = 3;
			this.lblAddress.Text = "Address:";
			// 
			// rdoHTTP
			// 
			this.rdoHTTP.Location = new System.Drawing.Point(8, 72);
			this.rdoHTTP.Name = "rdoHTTP";
			this.rdoHTTP.Size = new System.Drawing.Size(104, 16);
			this.rdoHTTP.TabIndex = 2;
			this.rdoHTTP.Text = "HTTP/HTTPS";
			this.rdoHTTP.CheckedChanged += new System.EventHandler(this.rdoHTTP_CheckedChanged);
			// 
			// chkPassiveMode
			// 
			this.chkPassiveMode.Location = new System.Drawing.Point(24, 48);
			this.chkPassiveMode.Name = "chkPassiveMode";
			this.chkPassiveMode.Size = new System.Drawing.Size(104, 16);
			this.chkPassiveMode.TabIndex = 1;
			this.chkPassiveMode.Text = "Passive mode";
			// 
			// rdoFTP
			// 
			this.rdoFTP.Location = new System.Drawing.Point(8, 24);
			this.rdoFTP.Name = "rdoFTP";
			this.rdoFTP.Size = new System.Drawing.Size(48, 16);
			this.rdoFTP.TabIndex = 0;
			this.rdoFTP.Text = "FTP";
			this.rdoFTP.CheckedChanged += new System.EventHandler(this.rdoFTP_CheckedChanged);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.btnRemove);
			this.groupBox1.Controls.Add(this.btnAdd);
			this.groupBox1.Controls.Add(this.lstForm);
			this.groupBox1.Location = new System.Drawing.Point(8, 216);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(296, 256);
			this.groupBox1.TabIndex = 1;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Form parameters (not used for FTP)";
			// 
			// btnRemove
			// 
			this.btnRemove.Location = new System.Drawing.Point(96, 216);
			this.btnRemove.Name = "btnRemove";
			this.btnRemove.TabIndex = 14;
			this.btnRemove.Text = "Remove";
			this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
			// 
			// btnAdd
			// 
			this.btnAdd.Location = new System.Drawing.Point(8, 216);
			this.btnAdd.Name = "btnAdd";
			this.btnAdd.TabIndex = 13;
			this.btnAdd.Text = "Add";
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			// 
			// lstForm
			// 
			this.lstForm.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																					  this.clhField,
																					  this.clhValue});
			this.lstForm.FullRowSelect = true;
			this.lstForm.GridLines = true;
			this.lstForm.Location = new System.Drawing.Point(8, 24);
			this.lstForm.Name = "lstForm";
			this.lstForm.Size = new System.Drawing.Size(280, 184);
			this.lstForm.TabIndex = 0;
			this.lstForm.TabStop = false;
			this.lstForm.View = System.Windows.Forms.View.Details;
			// 
			// clhField
			// 
			this.clhField.Text = "Field";
			this.clhField.Width = 140;
			// 
			// clhValue
			// 
			this.clhValue.Text = "Value";
			this.clhValue.Width = 136;
			// 
			// grpProxy
			// 
			this.grpProxy.Controls.Add(this.txtProxyPassword);
			this.grpProxy.Controls.Add(this.lblProxyPassword);
			this.grpProxy.Controls.Add(this.txtProxyUser);
			this.grpProxy.Controls.Add(this.lblProxyUser);
			this.grpProxy.Controls.Add(this.udProxyPort);
			this.grpProxy.Controls.Add(this.lblProxyPort);
			this.grpProxy.Controls.Add(this.txtProxyAddress);
			this.grpProxy.Controls.Add(this.lblProxyAddress);
			this.grpProxy.Controls.Add(this.chkUseDefProxySet);
			this.grpProxy.Controls.Add(this.chkUseProxy);
			this.grpProxy.Location = new System.Drawing.Point(312, 8);
			this.grpProxy.Name = "grpProxy";
			this.grpProxy.Size = new System.Drawing.Size(296, 200);
			this.grpProxy.TabIndex = 2;
			this.grpProxy.TabStop = false;
			this.grpProxy.Text = "Proxy";
			// 
			// txtProxyPassword
			// 
			this.txtProxyPassword.Location = new System.Drawing.Point(80, 168);
			this.txtProxyPassword.Name = "txtProxyPassword";
			this.txtProxyPassword.Size = new System.Drawing.Size(200, 20);
			this.txtProxyPassword.TabIndex = 12;
			this.txtProxyPassword.Text = "";
			// 
			// lblProxyPassword
			// 
			this.lblProxyPassword.Location = new System.Drawing.Point(8, 168);
			this.lblProxyPassword.Name = "lblProxyPassword";
			this.lblProxyPassword.Size = new System.Drawing.Size(56, 16);
			this.lblProxyPassword.TabIndex = 8;
			this.lblProxyPassword.Text = "Password:";
			// 
			// txtProxyUser
			// 
			this.txtProxyUser.Location = new System.Drawing.Point(80, 144);
			this.txtProxyUser.Name = "txtProxyUser";
			this.txtProxyUser.Size = new System.Drawing.Size(200, 20);
			this.txtProxyUser.TabIndex = 11;
			this.txtProxyUser.Text = "";
			// 
			// lblProxyUser
			// 
			this.lblProxyUser.Location = new System.Drawing.Point(8, 144);
			this.lblProxyUser.Name = "lblProxyUser";
			this.lblProxyUser.Size = new System.Drawing.Size(64, 16);
			this.lblProxyUser.TabIndex = 6;
			this.lblProxyUser.Text = "User name:";
			// 
			// udProxyPort
			// 
			this.udProxyPort.Location = new System.Drawing.Point(80, 120);
			this.udProxyPort.Maximum = new System.Decimal(new int[] {
																		65535,
																		0,
																		0,
																		0});
			this.udProxyPort.Minimum = new System.Decimal(new int[] {
																		1,
																		0,
																		0,
																		0});
			this.udProxyPort.Name = "udProxyPort";
			this.udProxyPort.Size = new System.Drawing.Size(56, 20);
			this.udProxyPort.TabIndex = 10;
			this.udProxyPort.Value = new System.Decimal(new int[] {
																	  80,
																	  0,
																	  0,
																	  0});
			// 
			// lblProxyPort
			// 
			this.lblProxyPort.Location = new System.Drawing.Point(8, 120);
			this.lblProxyPort.Name = "lblProxyPort";
			this.lblProxyPort.Size = new System.Drawing.Size(48, 16);
			this.lblProxyPort.TabIndex = 4;
			this.lblProxyPort.Text = "Port:";
			// 
			// txtProxyAddress
			// 
			this.txtProxyAddress.Location = new System.Drawing.Point(80, 96);
			this.txtProxyAddress.Name = "txtProxyAddress";
			this.txtProxyAddress.Size = new System.Drawing.Size(200, 20);
			this.txtProxyAddress.TabIndex = 9;
			this.txtProxyAddress.Text = "";
			// 
			// lblProxyAddress
			// 
			this.lblProxyAddress.Location = new System.Drawing.Point(8, 96);
			this.lblProxyAddress.Name = "lblProxyAddress";
			this.lblProxyAddress.Size = new System.Drawing.Size(56, 16);
			this.lblProxyAddress.TabIndex = 2;
			this.lblProxyAddress.Text = "Address:";
			// 
			// chkUseDefProxySet
			// 
			this.chkUseDefProxySet.Location = new System.Drawing.Point(8, 48);
			this.chkUseDefProxySet.Name = "chkUseDefProxySet";
			this.chkUseDefProxySet.Size = new System.Drawing.Size(200, 16);
			this.chkUseDefProxySet.TabIndex = 8;
			this.chkUseDefProxySet.Text = "Use default browser proxy settings";
			this.chkUseDefProxySet.CheckedChanged += new System.EventHandler(this.chkUseDefProxySet_CheckedChanged);
			// 
			// chkUseProxy
			// 
			this.chkUseProxy.Location = new System.Drawing.Point(8, 24);
			this.chkUseProxy.Name = "chkUseProxy";
			this.chkUseProxy.Size = new System.Drawing.Size(112, 16);
			this.chkUseProxy.TabIndex = 7;
			this.chkUseProxy.Text = "Use proxy server";
			this.chkUseProxy.CheckedChanged += new System.EventHandler(this.chkUseProxy_CheckedChanged);
			// 
			// grpHttpHeader
			// 
			this.grpHttpHeader.Controls.Add(this.btnHeaderRemove);
			this.grpHttpHeader.Controls.Add(this.btnHeaderAdd);
			this.grpHttpHeader.Controls.Add(this.lstHttpHeaders);
			this.grpHttpHeader.Location = new System.Drawing.Point(312, 216);
			this.grpHttpHeader.Name = "grpHttpHeader";
			this.grpHttpHeader.Size = new System.Drawing.Size(296, 256);
			this.grpHttpHeader.TabIndex = 3;
			this.grpHttpHeader.TabStop = false;
			this.grpHttpHeader.Text = "HTTP headers (not used for FTP)";
			// 
			// btnHeaderRemove
			// 
			this.btnHeaderRemove.Location = new System.Drawing.Point(96, 216);
			this.btnHeaderRemove.Name = "btnHeaderRemove";
			this.btnHeaderRemove.TabIndex = 16;
			this.btnHeaderRemove.Text = "Remove";
			this.btnHeaderRemove.Click += new System.EventHandler(this.btnHeaderRemove_Click);
			// 
			// btnHeaderAdd
			// 
			this.btnHeaderAdd.Location = new System.Drawing.Point(8, 216);
			this.btnHeaderAdd.Name = "btnHeaderAdd";
			this.btnHeaderAdd.TabIndex = 15;
			this.btnHeaderAdd.Text = "Add";
			this.btnHeaderAdd.Click += new System.EventHandler(this.btnHeaderAdd_Click);
			// 
			// lstHttpHeaders
			// 
			this.lstHttpHeaders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																							  this.columnHeader1,
																							  this.columnHeader2});
			this.lstHttpHeaders.FullRowSelect = true;
			this.lstHttpHeaders.GridLines = true;
			this.lstHttpHeaders.Location = new System.Drawing.Point(8, 24);
			this.lstHttpHeaders.Name = "lstHttpHeaders";
			this.lstHttpHeaders.Size = new System.Drawing.Size(280, 184);
			this.lstHttpHeaders.TabIndex = 0;
			this.lstHttpHeaders.TabStop = false;
			this.lstHttpHeaders.View = System.Windows.Forms.View.Details;
			// 
			// columnHeader1
			// 
			this.columnHeader1.Text = "Header";
			this.columnHeader1.Width = 140;
			// 
			// columnHeader2
			// 
			this.columnHeader2.Text = "Value";
			this.columnHeader2.Width = 136;
			// 
			// grpFormParams2
			// 
			this.grpFormParams2.Controls.Add(this.txtField);
			this.grpFormParams2.Controls.Add(this.lblField);
			this.grpFormParams2.Controls.Add(this.txtRemote);
			this.grpFormParams2.Controls.Add(this.lblRemote);
			this.grpFormParams2.Controls.Add(this.btnBrowse);
			this.grpFormParams2.Controls.Add(this.txtFile);
			this.grpFormParams2.Controls.Add(this.lblFile);
			this.grpFormParams2.Location = new System.Drawing.Point(8, 480);
			this.grpFormParams2.Name = "grpFormParams2";
			this.grpFormParams2.Size = new System.Drawing.Size(600, 104);
			this.grpFormParams2.TabIndex = 4;
			this.grpFormParams2.TabStop = false;
			this.grpFormParams2.Text = "Form parameters (not used for FTP)";
			// 
			// txtField
			// 
			this.txtField.Location = new System.Drawing.Point(72, 72);
			this.txtField.Name = "txtField";
			this.txtField.Size = new System.Drawing.Size(432, 20);
			this.txtField.TabIndex = 20;
			this.txtField.Text = "";
			// 
			// lblField
			// 
			this.lblField.Location = new System.Drawing.Point(8, 72);
			this.lblField.Name = "lblField";
			this.lblField.Size = new System.Drawing.Size(48, 16);
			this.lblField.TabIndex = 5;
			this.lblField.Text = "Field:";
			// 
			// txtRemote
			// 
			this.txtRemote.Location = new System.Drawing.Point(72, 48);
			this.txtRemote.Name = "txtRemote";
			this.txtRemote.Size = new System.Drawing.Size(432, 20);
			this.txtRemote.TabIndex = 19;
			this.txtRemote.Text = "";
			// 
			// lblRemote
			// 
			this.lblRemote.Location = new System.Drawing.Point(8, 48);
			this.lblRemote.Name = "lblRemote";
			this.lblRemote.Size = new System.Drawing.Size(56, 16);
			this.lblRemote.TabIndex = 3;
			this.lblRemote.Text = "Remote:";
			// 
			// btnBrowse
			// 
			this.btnBrowse.Location = new System.Drawing.Point(512, 24);
			this.btnBrowse.Name = "btnBrowse";
			this.btnBrowse.TabIndex = 18;
			this.btnBrowse.Text = "Browse";
			this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
			// 
			// txtFile
			// 
			this.txtFile.Location = new System.Drawing.Point(72, 24);
			this.txtFile.Name = "txtFile";
			this.txtFile.Size = new System.Drawing.Size(432, 20);
			this.txtFile.TabIndex = 17;
			this.txtFile.Text = "";
			// 
			// lblFile
			// 
			this.lblFile.Location = new System.Drawing.Point(8, 24);
			this.lblFile.Name = "lblFile";
			this.lblFile.Size = new System.Drawing.Size(32, 16);
			this.lblFile.TabIndex = 0;
			this.lblFile.Text = "File:";
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(96, 600);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 22;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnUpload
			// 
			this.btnUpload.Location = new System.Drawing.Point(8, 600);
			this.btnUpload.Name = "btnUpload";
			this.btnUpload.TabIndex = 21;
			this.btnUpload.Text = "Upload";
			this.btnUpload.Click += new System.EventHandler(this.btnUpload_Click);
			// 
			// grpStatus
			// 
			this.grpStatus.Controls.Add(this.lblStatus);
			this.grpStatus.Location = new System.Drawing.Point(208, 592);
			this.grpStatus.Name = "grpStatus";
			this.grpStatus.Size = new System.Drawing.Size(400, 56);
			this.grpStatus.TabIndex = 7;
			this.grpStatus.TabStop = false;
			this.grpStatus.Text = "Status";
			// 
			// lblStatus
			// 
			this.lblStatus.Location = new System.Drawing.Point(8, 24);
			this.lblStatus.Name = "lblStatus";
			this.lblStatus.Size = new System.Drawing.Size(384, 16);
			this.lblStatus.TabIndex = 0;
			this.lblStatus.Text = "Ready...";
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(618, 656);
			this.Controls.Add(this.grpStatus);
			this.Controls.Add(this.btnUpload);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.grpFormParams2);
			this.Controls.Add(this.grpHttpHeader);
			this.Controls.Add(this.grpProxy);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.grpServerInfo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.Name = "MainForm";
			this.Text = "NetLib30 Sample - HTTP/FTP";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.grpServerInfo.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.udPort)).EndInit();
			this.groupBox1.ResumeLayout(false);
			this.grpProxy.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.udProxyPort)).EndInit();
			this.grpHttpHeader.ResumeLayout(false);
			this.grpFormParams2.ResumeLayout(false);
			this.grpStatus.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new MainForm());
		}

		/// <summary>
		/// true gives the FTP layout: passive mode on, and Field, Use proxy and all proxy details
		/// off. false reverses this and re-derives the proxy controls from their checkboxes.
		/// </summary>
		private void ShowFtp(bool bEnable)
		{
			chkPassiveMode.Enabled = bEnable;

			lblField.Enabled = !bEnable;
			txtField.Enabled = !bEnable;

			chkUseProxy.Enabled = !bEnable;

			ShowProxyServer(!bEnable);
		}

		private void ShowDefProxySettings(bool bEnable)
		{
			lblProxyAddress.Enabled = bEnable;
			txtProxyAddress.Enabled = bEnable;
			lblProxyPort.Enabled = bEnable;
			udProxyPort.Enabled = bEnable;
		}

		/// <summary>
		/// Each control is enabled only if bEnable is set and Use proxy is checked. For example,
		/// with bEnable true, Use proxy checked and default settings checked, user and password are
		/// enabled while address and port stay disabled.
		/// </summary>
		private void ShowProxyServer(bool bEnable)
		{
			chkUseDefProxySet.Enabled = bEnable && chkUseProxy.Checked;
			lblProxyUser.Enabled = bEnable && chkUseProxy.Checked;
			txtProxyUser.Enabled = bEnable && chkUseProxy.Checked;
			lblProxyPassword.Enabled = bEnable && chkUseProxy.Checked;
			txtProxyPassword.Enabled = bEnable && chkUseProxy.Checked;

			ShowDefProxySettings( bEnable && !chkUseDefProxySet.Checked && chkUseProxy.Checked );
		}

		/// <summary>
		/// Updates both the enabled controls and the service type DoUpload will send with.
		/// </summary>
		private void rdoFTP_CheckedChanged(object sender, System.EventArgs e)
		{
			ShowFtp(true);
			m_nType = NetLib.NXC_Services.Service_FTP;
		}

		private void rdoHTTP_CheckedChanged(object sender, System.EventArgs e)
		{
			ShowFtp(false);
			m_nType = NetLib.NXC_Services.Service_HTTP;
		}

		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			// The name goes in the first column and the value in SubItems[1], which DoUpload reads
			// back for each row.
			AddItemDlg dlg = new AddItemDlg("Name", "Value");
			if( DialogResult.OK == dlg.ShowDialog(this) )
			{
				ListViewItem item = lstForm.Items.Add(dlg.ItemName);
				item.SubItems.Add(dlg.ItemValue);
			}
		}

		private void btnRemove_Click(object sender, System.EventArgs e)
		{
			// Only the first selected row is removed; with no selection nothing happens.
			if( lstForm.SelectedItems.Count > 0 )
				lstForm.Items.RemoveAt( lstForm.SelectedItems[0].Index);
		}

		private void btnHeaderAdd_Click(object sender, System.EventArgs e)
		{
			AddItemDlg dlg = new AddItemDlg("Header", "Value");
			if( DialogResult.OK == dlg.ShowDialog(this) )
			{
				ListViewItem item = lstHttpHeaders.Items.Add(dlg.ItemName);
				item.SubItems.Add(dlg.ItemValue);
			}
		}

		private void btnHeaderRemove_Click(object sender, System.EventArgs e)
		{
			if( lstHttpHeaders.SelectedItems.Count > 0 )
				lstHttpHeaders.Items.RemoveAt( lstHttpHeaders.SelectedItems[0].Index);
		}

		private void btnBrowse_Click(object sender, System.EventArgs e)
		{
			if( DialogResult.OK == openFileDlg.ShowDialog(this) )
				txtFile.Text = openFileDlg.FileName;
		}

		/// <summary>
		/// Appends bytes to ret one char each until the first zero byte or the array's end, so
		/// {0x4F,0x4B,0,0} appends "OK".
		/// </summary>
		public void Bytes2StringA(ref string ret, byte[] bytes)
		{
			for(int i=0;i<bytes.Length;i++)
			{
				if( '\0' == bytes[i] )
					break;
				ret += (char)bytes[i];
			}
		}

		/// <summary>
		/// Writes the low 8 bits of each char from index 0 and adds no terminator, relying on arr
		/// being freshly zeroed. Text longer than arr throws IndexOutOfRangeException.
		/// </summary>
		public void String2BytesA(byte[] arr, string text)
		{
			for(int i=0;i<text.Length;i++)
				arr[i] = (byte)text[i];
		}


		/// <summary>
		/// Returns 0 on success, otherwise the NetLib code from the step that stopped the upload.
		/// </summary>
		private int DoUpload()
		{
			int		hPost;
			NetLib.NXC_ServerInfoA server = new NetLib.NXC_ServerInfoA();
			NetLib.NXC_ProxyInfoA proxy = new NetLib.NXC_ProxyInfoA();

			// dwSize is the marshalled size of each structure, not its managed size.
			server.dwSize = Marshal.SizeOf(server);
			proxy.dwSize = Marshal.SizeOf(proxy);
			
			NetLib.NXC_ProxyTypes ProxyType = NetLib.NXC_ProxyTypes.ProxyType_Direct;
			int dwFlags = 0;

			// The fixed buffer lengths leave trailing zeros after shorter text, so each string
			// ends within its buffer; a 256-character address fills it with no zero left.
			const int szServerAddr = 256;
			const int szUser = 128;
			const int szPassword = 128;
	
			server.szServerAddress = new byte[szServerAddr];
			server.szUser = new byte[szUser];
			server.szPassword = new byte[szPassword];
			proxy.szServerAddress = new byte[szServerAddr];
			proxy.szUser = new byte[szUser];
			proxy.szPassword = new byte[szPassword];

			String2BytesA(server.szServerAddress, txtAddress.Text);
			server.nPort = (int)udPort.Value;
			String2BytesA(server.szUser, txtAccountName.Text);
			String2BytesA(server.szPassword, txtPassword.Text); 

			// The proxy stays Direct with empty buffers unless HTTP is chosen and Use proxy is
			// checked. Flag bit 1 is set only for FTP with passive mode.
			server.serviceType = NetLib.NXC_Services.Service_FTP;
			if( m_nType != NetLib.NXC_Services.Service_FTP )
			{
				server.serviceType = NetLib.NXC_Services.Service_HTTP;

				if(chkUseProxy.Checked)
				{
					// PreConfig still copies the address and port fields, even though they are
					// disabled in that case.
					if( chkUseDefProxySet.Checked )
						ProxyType = NetLib.NXC_ProxyTypes.ProxyType_PreConfig;
					else
						ProxyType = NetLib.NXC_ProxyTypes.ProxyType_Proxy;

					String2BytesA(proxy.szServerAddress, txtProxyAddress.Text);
					proxy.nPort = (int)udProxyPort.Value;
					String2BytesA(proxy.szUser, txtProxyUser.Text);
					String2BytesA(proxy.szPassword, txtProxyPassword.Text);
				}
			}
			else if( chkPassiveMode.Checked )
				dwFlags |= 1;

			// Create the xTP object
			int nRet = NetLib.NXC_xTP_Init( out hPost, ref server, ProxyType, ref proxy );
			// On failure the code returns immediately and NXC_xTP_Free is not called.
			if( 0 != nRet )
				return nRet;

			if( m_nType != NetLib.NXC_Services.Service_FTP )
			{
				// Set HTTP form parameters if any were specified

				for(int i=0;i<lstForm.Items.Count;i++)
				{
					// SubItems[1] exists because both Add handlers always add exactly one subitem;
					// a nonzero result ends this loop.
					nRet = NetLib.NXC_xTP_SetFieldA( hPost, lstForm.Items[i].Text, lstForm.Items[i].SubItems[1].Text );
					if( 0 != nRet )
						break;
				}

				// Set HTTP header parameters if any were specified

				for(int i=0;i<lstHttpHeaders.Items.Count;i++)
				{
					nRet = NetLib.NXC_xTP_SetHeaderA( hPost, lstHttpHeaders.Items[i].Text, 
						lstHttpHeaders.Items[i].SubItems[1].Text );

					if( 0 != nRet )
						break;
				}	// end for()
			}

			// Attach a file. Both the local and the remote file names mut be special for each file attached
			nRet = NetLib.NXC_xTP_AddFileA( hPost, txtField.Text, txtFile.Text, txtRemote.Text );

			// Execute the upload
			if( 0 == nRet )
				nRet = NetLib.NXC_xTP_Send( hPost, dwFlags );

			// Reached whenever Init succeeded, whatever AddFile or Send returned.
			NetLib.NXC_xTP_Free( hPost );

			return nRet;
		}

		private void btnUpload_Click(object sender, System.EventArgs e)
		{
			int nRet = DoUpload();

			byte[] lpsz = null;

			// Get error text

			int dwLen = NetLib.NXC_Err_FormatErrorCode( nRet, lpsz, 0 );

			lblStatus.Text = "Result: ";
			if( dwLen > 0 )
			{
				// One extra byte leaves room for a terminating zero, where Bytes2StringA stops.
				lpsz = new byte[dwLen+1];
				NetLib.NXC_Err_FormatErrorCode( nRet, lpsz, dwLen );

				String str = "";
				Bytes2StringA( ref str, lpsz );
				lblStatus.Text += str;
			}
			else if( 0 == nRet )
				lblStatus.Text += "OK";
			else
				lblStatus.Text = "Error 0x" + String.Format( "{0:X}", nRet );
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void chkUseProxy_CheckedChanged(object sender, System.EventArgs e)
		{
			// Re-derives the proxy detail controls; the FTP layout does not call this handler,
			// because Use proxy is disabled there.
			ShowProxyServer(chkUseProxy.Checked);
		}

		private void chkUseDefProxySet_CheckedChanged(object sender, System.EventArgs e)
		{
			// Address and port are editable only when the browser defaults are not used.
			ShowDefProxySettings(!chkUseDefProxySet.Checked);
		}

		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// Setting these raises their CheckedChanged handlers, so the FTP layout is applied at
			// startup, and its ShowFtp(true) call disables the proxy controls.
			chkUseDefProxySet.Checked = true;
			rdoFTP.Checked = true;//FTP by default
		}
	}
}
