/*
 * A Windows Forms dialog that collects mail settings and message fields, then sends one message
 * through the native NetLib mail API, either through the default mail client or through an SMTP
 * server. The radio buttons set m_nTypeEmail and enable or disable the server and authentication
 * controls. Send calls DoSendEmail, which does the following in order: fills an NXC_SMTPInfoA
 * structure, opens a mail handle, sets recipients, subject, content and attachment, sends, and
 * frees the handle. The returned code is formatted to text and shown in the status label.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace NetMail
{
	public class MainForm : System.Windows.Forms.Form
	{
		#region Design
		private System.Windows.Forms.GroupBox grpSendType;
		private System.Windows.Forms.RadioButton rdoDefClient;
		private System.Windows.Forms.CheckBox chkShowClientDlg;
		private System.Windows.Forms.RadioButton rdoSmtp;
		private System.Windows.Forms.Label lblName;
		private System.Windows.Forms.TextBox txtName;
		private System.Windows.Forms.Label lblPort;
		private System.Windows.Forms.NumericUpDown udPort;
		private System.Windows.Forms.CheckBox chkReqAuth;
		private System.Windows.Forms.TextBox txtAccountName;
		private System.Windows.Forms.Label lblPassword;
		private System.Windows.Forms.TextBox txtPassword;
		private System.Windows.Forms.CheckBox chkLogonSecure;
		private System.Windows.Forms.GroupBox grpMailInfo;
		private System.Windows.Forms.Label lblFrom;
		private System.Windows.Forms.TextBox txtFrom;
		private System.Windows.Forms.TextBox txtTo;
		private System.Windows.Forms.Label lblTo;
		private System.Windows.Forms.TextBox txtCC;
		private System.Windows.Forms.Label lblCC;
		private System.Windows.Forms.TextBox txtBCC;
		private System.Windows.Forms.Label lblBCC;
		private System.Windows.Forms.TextBox txtSubj;
		private System.Windows.Forms.Label lblSubj;
		private System.Windows.Forms.TextBox txtContent;
		private System.Windows.Forms.Label lblContent;
		private System.Windows.Forms.TextBox txtFile;
		private System.Windows.Forms.Label lblFile;
		private System.Windows.Forms.Button btnBrowse;
		private System.Windows.Forms.GroupBox grpStatus;
		private System.Windows.Forms.Label lblStatus;
		private System.Windows.Forms.Button btnSend;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Label lblAccountName;
		private System.Windows.Forms.OpenFileDialog openFileDlg;
		private System.Windows.Forms.Button btnAbout;
		#endregion
		/// <summary>
		/// type Mail
		/// </summary>
		NetLib.NXC_MailType m_nTypeEmail;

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
			this.grpSendType = new System.Windows.Forms.GroupBox();
			this.chkLogonSecure = new System.Windows.Forms.CheckBox();
			this.txtPassword = new System.Windows.Forms.TextBox();
			this.lblPassword = new System.Windows.Forms.Label();
			this.txtAccountName = new System.Windows.Forms.TextBox();
			this.lblAccountName = new System.Windows.Forms.Label();
			this.chkReqAuth = new System.Windows.Forms.CheckBox();
			this.udPort = new System.Windows.Forms.NumericUpDown();
			this.lblPort = new System.Windows.Forms.Label();
			this.txtName = new System.Windows.Forms.TextBox();
			this.lblName = new System.Windows.Forms.Label();
			this.rdoSmtp = new System.Windows.Forms.RadioButton();
			this.chkShowClientDlg = new System.Windows.Forms.CheckBox();
			this.rdoDefClient = new System.Windows.Forms.RadioButton();
			this.grpMailInfo = new System.Windows.Forms.GroupBox();
			this.btnBrowse = new System.Windows.Forms.Button();
			this.txtFile = new System.Windows.Forms.TextBox();
			this.lblFile = new System.Windows.Forms.Label();
			this.txtContent = new System.Windows.Forms.TextBox();
			this.lblContent = new System.Windows.Forms.Label();
			this.txtSubj = new System.Windows.Forms.TextBox();
			this.lblSubj = new System.Windows.Forms.Label();
			this.txtBCC = new System.Windows.Forms.TextBox();
			this.lblBCC = new System.Windows.Forms.Label();
			this.txtCC = new System.Windows.Forms.TextBox();
			this.lblCC = new System.Windows.Forms.Label();
			this.txtTo = new System.Windows.Forms.TextBox();
			this.lblTo = new System.Windows.Forms.Label();
			this.txtFrom = new System.Windows.Forms.TextBox();
			this.lblFrom = new System.Windows.Forms.Label();
			this.grpStatus = new System.Windows.Forms.GroupBox();
			this.lblStatus = new System.Windows.Forms.Label();
			this.btnSend = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
			this.btnAbout = new System.Windows.Forms.Button();
			this.grpSendType.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.udPort)).BeginInit();
			this.grpMailInfo.SuspendLayout();
			this.grpStatus.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpSendType
			// 
			this.grpSendType.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.chkLogonSecure,
			this.txtPassword,
			this.lblPassword,
			this.txtAccountName,
			this.lblAccountName,
			this.chkReqAuth,
			this.udPort,
			this.lblPort,
			this.txtName,
			this.lblName,
			this.rdoSmtp,
			this.chkShowClientDlg,
			this.rdoDefClient});
			this.grpSendType.Location = new System.Drawing.Point(8, 8);
			this.grpSendType.Name = "grpSendType";
			this.grpSendType.Size = new System.Drawing.Size(304, 248);
			this.grpSendType.TabIndex = 0;
			this.grpSendType.TabStop = false;
			this.grpSendType.Text = "Send Type:";
			// 
			// chkLogonSecure
			// 
			this.chkLogonSecure.Location = new System.Drawing.Point(40, 216);
			this.chkLogonSecure.Name = "chkLogonSecure";
			this.chkLogonSecure.Size = new System.Drawing.Size(256, 16);
			this.chkLogonSecure.TabIndex = 8;
			this.chkLogonSecure.Text = "Logon using Secure Password Authentication";
			// 
			// txtPassword
			// 
			this.txtPassword.Location = new System.Drawing.Point(128, 192);
			this.txtPassword.Name = "txtPassword";
			this.txtPassword.Size = new System.Drawing.Size(160, 20);
			this.txtPassword.TabIndex = 7;
			this.txtPassword.Text = "";
			// 
			// lblPassword
			// 
			this.lblPassword.Location = new System.Drawing.Point(40, 192);
			this.lblPassword.Name = "lblPassword";
			this.lblPassword.Size = new System.Drawing.Size(64, 16);
			this.lblPassword.TabIndex = 10;
			this.lblPassword.Text = "Password:";
			// 
			// txtAccountName
			// 
			this.txtAccountName.Location = new System.Drawing.Point(128, 168);
			this.txtAccountName.Name = "txtAccountName";
			this.txtAccountName.Size = new System.Drawing.Size(160, 20);
			this.txtAccountName.TabIndex = 6;
			this.txtAccountName.Text = "";
			// 
			// lblAccountName
			// 
			this.lblAccountName.Location = new System.Drawing.Point(40, 168);
			this.lblAccountName.Name = "lblAccountName";
			this.lblAccountName.Size = new System.Drawing.Size(80, 16);
			this.lblAccountName.TabIndex = 8;
			this.lblAccountName.Text = "Account name:";
			// 
			// chkReqAuth
			// 
			this.chkReqAuth.Location = new System.Drawing.Point(24, 144);
			this.chkReqAuth.Name = "chkReqAuth";
			this.chkReqAuth.Size = new System.Drawing.Size(176, 16);
			this.chkReqAuth.TabIndex = 5;
			this.chkReqAuth.Text = "Server requires authentication";
			this.chkReqAuth.CheckedChanged += new System.EventHandler(this.chkReqAuth_CheckedChanged);
			// 
			// udPort
			// 
			this.udPort.Location = new System.Drawing.Point(72, 120);
			this.udPort.Maximum = new System.Decimal(new int[] {
			65535,
			0,
			0,
			0});
			this.udPort.Minimum = new System.Decimal(new int[] {
			1,
			0,
			0,
			0});
			this.udPort.Name = "udPort";
			this.udPort.Size = new System.Drawing.Size(56, 20);
			this.udPort.TabIndex = 4;
			this.udPort.Value = new System.Decimal(new int[] {
			25,
			0,
			0,
			0});
			// 
			// lblPort
			// 
			this.lblPort.Location = new System.Drawing.Point(24, 120);
			this.lblPort.Name = "lblPort";
			this.lblPort.Size = new System.Drawing.Size(32, 16);
			this.lblPort.TabIndex = 5;
			this.lblPort.Text = "Port:";
			// 
			// txtName
			// 
			this.txtName.Location = new System.Drawing.Point(72, 96);
			this.txtName.Name = "txtName";
			this.txtName.Size = new System.Drawing.Size(216, 20);
			this.txtName.TabIndex = 3;
			this.txtName.Text = "";
			// 
			// lblName
			// 
			this.lblName.Location = new System.Drawing.Point(24, 96);
			this.lblName.Name = "lblName";
			this.lblName.Size = new System.Drawing.Size(56, 16);
			this.lblName.TabIndex = 3;
			this.lblName.Text = "Name:";
			// 
			// rdoSmtp
			// 
			this.rdoSmtp.Location = new System.Drawing.Point(8, 72);
			this.rdoSmtp.Name = "rdoSmtp";
			this.rdoSmtp.Size = new System.Drawing.Size(104, 16);
			this.rdoSmtp.TabIndex = 2;
			this.rdoSmtp.Text = "SMTP server";
			this.rdoSmtp.CheckedChanged += new System.EventHandler(this.rdoSmtp_CheckedChanged);
			// 
			// chkShowClientDlg
			// 
			this.chkShowClientDlg.Location = new System.Drawing.Point(24, 48);
			this.chkShowClientDlg.Name = "chkShowClientDlg";
			this.chkShowClientDlg.Size = new System.Drawing.Size(200, 16);
			this.chkShowClientDlg.TabIndex = 1;
			this.chkShowClientDlg.Text = "Show mail client dialog on sending";
			// 
			// rdoDefClient
			// 
			this.rdoDefClient.Location = new System.Drawing.Point(8, 24);
			this.rdoDefClient.Name = "rdoDefClient";
			this.rdoDefClient.Size = new System.Drawing.Size(120, 16);
			this.rdoDefClient.TabIndex = 0;
			this.rdoDefClient.Text = "Default mail client";
			this.rdoDefClient.CheckedChanged += new System.EventHandler(this.rdoDefClient_CheckedChanged);
			// 
			// grpMailInfo
			// 
			this.grpMailInfo.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.btnBrowse,
			this.txtFile,
			this.lblFile,
			this.txtContent,
			this.lblContent,
			this.txtSubj,
			this.lblSubj,
			this.txtBCC,
			this.lblBCC,
			this.txtCC,
			this.lblCC,
			this.txtTo,
			this.lblTo,
			this.txtFrom,
			this.lblFrom});
			this.grpMailInfo.Location = new System.Drawing.Point(320, 8);
			this.grpMailInfo.Name = "grpMailInfo";
			this.grpMailInfo.Size = new System.Drawing.Size(368, 248);
			this.grpMailInfo.TabIndex = 1;
			this.grpMailInfo.TabStop = false;
			this.grpMailInfo.Text = "E-mail information";
			// 
			// btnBrowse
			// 
			this.btnBrowse.Location = new System.Drawing.Point(280, 208);
			this.btnBrowse.Name = "btnBrowse";
			this.btnBrowse.TabIndex = 16;
			this.btnBrowse.Text = "Browse...";
			this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
			// 
			// txtFile
			// 
			this.txtFile.Location = new System.Drawing.Point(56, 208);
			this.txtFile.Name = "txtFile";
			this.txtFile.Size = new System.Drawing.Size(216, 20);
			this.txtFile.TabIndex = 15;
			this.txtFile.Text = "";
			// 
			// lblFile
			// 
			this.lblFile.Location = new System.Drawing.Point(8, 208);
			this.lblFile.Name = "lblFile";
			this.lblFile.Size = new System.Drawing.Size(48, 16);
			this.lblFile.TabIndex = 12;
			this.lblFile.Text = "File:";
			// 
			// txtContent
			// 
			this.txtContent.Location = new System.Drawing.Point(56, 144);
			this.txtContent.Multiline = true;
			this.txtContent.Name = "txtContent";
			this.txtContent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtContent.Size = new System.Drawing.Size(296, 56);
			this.txtContent.TabIndex = 14;
			this.txtContent.Text = "";
			// 
			// lblContent
			// 
			this.lblContent.Location = new System.Drawing.Point(8, 144);
			this.lblContent.Name = "lblContent";
			this.lblContent.Size = new System.Drawing.Size(48, 16);
			this.lblContent.TabIndex = 10;
			this.lblContent.Text = "Content:";
			// 
			// txtSubj
			// 
			this.txtSubj.Location = new System.Drawing.Point(56, 120);
			this.txtSubj.Name = "txtSubj";
			this.txtSubj.Size = new System.Drawing.Size(296, 20);
			this.txtSubj.TabIndex = 13;
			this.txtSubj.Text = "";
			// 
			// lblSubj
			// 
			this.lblSubj.Location = new System.Drawing.Point(8, 120);
			this.lblSubj.Name = "lblSubj";
			this.lblSubj.Size = new System.Drawing.Size(48, 16);
			this.lblSubj.TabIndex = 8;
			this.lblSubj.Text = "Subject:";
			// 
			// txtBCC
			// 
			this.txtBCC.Location = new System.Drawing.Point(56, 96);
			this.txtBCC.Name = "txtBCC";
			this.txtBCC.Size = new System.Drawing.Size(296, 20);
			this.txtBCC.TabIndex = 12;
			this.txtBCC.Text = "";
			// 
			// lblBCC
			// 
			this.lblBCC.Location = new System.Drawing.Point(8, 96);
			this.lblBCC.Name = "lblBCC";
			this.lblBCC.Size = new System.Drawing.Size(48, 16);
			this.lblBCC.TabIndex = 6;
			this.lblBCC.Text = "BCc:";
			// 
			// txtCC
			// 
			this.txtCC.Location = new System.Drawing.Point(56, 72);
			this.txtCC.Name = "txtCC";
			this.txtCC.Size = new System.Drawing.Size(296, 20);
			this.txtCC.TabIndex = 11;
			this.txtCC.Text = "";
			// 
			// lblCC
			// 
			this.lblCC.Location = new System.Drawing.Point(8, 72);
			this.lblCC.Name = "lblCC";
			this.lblCC.Size = new System.Drawing.Size(48, 16);
			this.lblCC.TabIndex = 4;
			this.lblCC.Text = "CC:";
			// 
			// txtTo
			// 
			this.txtTo.Location = new System.Drawing.Point(56, 48);
			this.txtTo.Name = "txtTo";
			this.txtTo.Size = new System.Drawing.Size(296, 20);
			this.txtTo.TabIndex = 10;
			this.txtTo.Text = "";
			// 
			// lblTo
			// 
			this.lblTo.Location = new System.Drawing.Point(8, 48);
			this.lblTo.Name = "lblTo";
			this.lblTo.Size = new System.Drawing.Size(48, 16);
			this.lblTo.TabIndex = 2;
			this.lblTo.Text = "To:";
			// 
			// txtFrom
			// 
			this.txtFrom.Location = new System.Drawing.Point(56, 24);
			this.txtFrom.Name = "txtFrom";
			this.txtFrom.Size = new System.Drawing.Size(296, 20);
			this.txtFrom.TabIndex = 9;
			this.txtFrom.Text = "";
			// 
			// lblFrom
			// 
			this.lblFrom.Location = new System.Drawing.Point(8, 24);
			this.lblFrom.Name = "lblFrom";
			this.lblFrom.Size = new System.Drawing.Size(48, 16);
			this.lblFrom.TabIndex = 0;
			this.lblFrom.Text = "From:";
			// 
			// grpStatus
			// 
			this.grpStatus.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.lblStatus});
			this.grpStatus.Location = new System.Drawing.Point(320, 264);
			this.grpStatus.Name = "grpStatus";
			this.grpStatus.Size = new System.Drawing.Size(368, 64);
			this.grpStatus.TabIndex = 2;
			this.grpStatus.TabStop = false;
			this.grpStatus.Text = "Status";
			// 
			// lblStatus
			// 
			this.lblStatus.Location = new System.Drawing.Point(8, 24);
			this.lblStatus.Name = "lblStatus";
			this.lblStatus.Size = new System.Drawing.Size(352, 32);
			this.lblStatus.TabIndex = 0;
			this.lblStatus.Text = "Ready...";
			// 
			// btnSend
			// 
			this.btnSend.Location = new System.Drawing.Point(152, 288);
			this.btnSend.Name = "btnSend";
			this.btnSend.TabIndex = 18;
			this.btnSend.Text = "Send";
			this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(240, 288);
			this.btnClose.Name = "btnClose";
			this.btnClose.TabIndex = 19;
			this.btnClose.Text = "Close";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnAbout
			// 
			this.btnAbout.Location = new System.Drawing.Point(8, 288);
			this.btnAbout.Name = "btnAbout";
			this.btnAbout.TabIndex = 17;
			this.btnAbout.Text = "About...";
			this.btnAbout.Click += new System.EventHandler(this.btnAbout_Click);
			// 
			// MainForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(698, 336);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
			this.btnAbout,
			this.btnClose,
			this.btnSend,
			this.grpStatus,
			this.grpMailInfo,
			this.grpSendType});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "MainForm";
			this.Text = "NetLib30 Sample - Email";
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.grpSendType.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.udPort)).EndInit();
			this.grpMailInfo.ResumeLayout(false);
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

		#region Private Helpers
		void EnableDefMailClient(bool bEnable)
		{
			this.chkShowClientDlg.Enabled = bEnable;
		}
		/// <summary>
		/// Each authentication control is enabled only when both bEnable and chkReqAuth are true,
		/// so disabling SMTP mode greys them out whatever the checkbox state.
		/// </summary>
		void EnableServerReqAuth(bool bEnable)
		{
			this.lblAccountName.Enabled = bEnable && this.chkReqAuth.Checked;
			this.lblPassword.Enabled = bEnable && this.chkReqAuth.Checked;
			this.txtAccountName.Enabled = bEnable && this.chkReqAuth.Checked;
			this.txtPassword.Enabled = bEnable && this.chkReqAuth.Checked;
			this.chkLogonSecure.Enabled = bEnable && this.chkReqAuth.Checked;
		}
		/// <summary>
		/// Cascades into EnableServerReqAuth, so the authentication fields follow chkReqAuth when
		/// enabling and are always disabled when disabling.
		/// </summary>
		void EnableSmtpServer(bool bEnable)
		{
			this.lblName.Enabled = bEnable;
			this.lblPort.Enabled = bEnable;
			this.txtName.Enabled = bEnable;
			this.udPort.Enabled = bEnable;
			this.chkReqAuth.Enabled = bEnable;
			this.EnableServerReqAuth(bEnable);
		}
		#endregion

		#region UI Event Handlers (Controls)
		/// <summary>
		/// The handler does not test Checked, so it runs whenever this button's state changes,
		/// including when it is unchecked.
		/// </summary>
		private void rdoDefClient_CheckedChanged(object sender, System.EventArgs e)
		{
			this.EnableSmtpServer(false);
			this.EnableDefMailClient(true);
			m_nTypeEmail = NetLib.NXC_MailType.MailType_Client;
		}

		private void rdoSmtp_CheckedChanged(object sender, System.EventArgs e)
		{
			this.EnableDefMailClient(false);
			this.EnableSmtpServer(true);
			m_nTypeEmail = NetLib.NXC_MailType.MailType_SMTP;
		}

		/// <summary>
		/// bEnable equals chkReqAuth.Checked here, so the fields simply follow the checkbox; the
		/// checkbox itself is only enabled in SMTP mode.
		/// </summary>
		private void chkReqAuth_CheckedChanged(object sender, System.EventArgs e)
		{
			this.EnableServerReqAuth(this.chkReqAuth.Checked);
		}
		/// <summary>
		/// Appends each byte as a char to ret, stopping at the first zero byte or at the array end.
		/// For example, {0x41,0x42,0,0x43} appends "AB". Because it appends, the caller must start
		/// ret as "".
		/// </summary>
		public void Bytes2StringA(ref string ret, Byte[] bytes)
		{
			for(int i=0;i<bytes.Length;i++)
			{
				if(bytes[i]==0)
				{
					return;
				}
				ret+=(char)bytes[i];
			}
		}
		/// <summary>
		/// Writes the low 8 bits of each char into arr from index 0 and writes no terminator. The
		/// trailing zero comes from arr being freshly allocated. Text longer than arr throws
		/// IndexOutOfRangeException.
		/// </summary>
		public static void String2BytesA(Byte[] arr, string text)
		{
			for(int i=0;i<text.Length;i++)
			{
				arr[i] = (byte)text[i];
			}
		}
		/// <summary>
        /// Send Mail.
		/// </summary>
		private int DoSendEmail()
		{
			int nHandle = 0;
			NetLib.NXC_SMTPInfoA lpSMTP = new NetLib.NXC_SMTPInfoA();
			// The native side receives the structure's marshalled size in dwSize.
			lpSMTP.dwSize=Marshal.SizeOf(lpSMTP);

			// The buffers are allocated in both modes, so in client mode they are passed
			// zero-filled. Their lengths (256, 128, 128) cap the text that String2BytesA can copy.
			lpSMTP.szServerAddress=new Byte[256];
			lpSMTP.szUser=new Byte[128];
			lpSMTP.szPassword=new Byte[128];
			if(m_nTypeEmail==NetLib.NXC_MailType.MailType_SMTP)
			{
				String2BytesA(lpSMTP.szServerAddress, this.txtName.Text);
				lpSMTP.nPort = (int)this.udPort.Value;
				if(this.chkReqAuth.Checked)
				{
					// Flags are OR-ed together. The secure flag is only ever added together with
					// the basic-auth flag, because both branches require chkReqAuth.
					lpSMTP.nFlags|=(int)NetLib.NXC_MailSMTPFlags.SMTP_NeedBasicAuth;
					String2BytesA(lpSMTP.szUser, this.txtAccountName.Text);
					String2BytesA(lpSMTP.szPassword, this.txtPassword.Text);
				}
				if(this.chkReqAuth.Checked && this.chkLogonSecure.Checked)
				{
					lpSMTP.nFlags|=(int)NetLib.NXC_MailSMTPFlags.SMTP_NeedSecureAuth;
				}
			}
			// When init fails, the method returns at once and no Free call is made.
			int nRes = NetLib.NXC_Mail_Init(out nHandle, m_nTypeEmail, ref lpSMTP);
			if(nRes!=(int)NetLib.NXC_RetErr.nxcNoErr)
			{
				return nRes;
			}
						
			// Each setter runs only if every earlier step returned nxcNoErr and its field is
			// non-empty. Empty fields are skipped, leaving nRes unchanged, so with only To filled
			// the chain calls one setter.
			if(txtFrom.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetRecipientsA(nHandle, NetLib.NXC_MailRecipient.Recipient_Author, 
					this.txtFrom.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtTo.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetRecipientsA(nHandle, NetLib.NXC_MailRecipient.Recipient_To, 
					this.txtTo.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtCC.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetRecipientsA(nHandle, NetLib.NXC_MailRecipient.Recipient_Cc, 
					this.txtCC.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtBCC.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetRecipientsA(nHandle, NetLib.NXC_MailRecipient.Recipient_BCc, 
					this.txtBCC.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtSubj.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetSubjectA(nHandle, this.txtSubj.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtContent.Text.Length>0)
			{
				nRes = NetLib.NXC_Mail_SetContentA(nHandle, this.txtContent.Text);
			}
			if(nRes==(int)NetLib.NXC_RetErr.nxcNoErr && this.txtFile.Text.Length>0)
			{
				// The file path is passed with two empty strings as the remaining arguments.
				nRes = NetLib.NXC_Mail_AddAttachmentA(nHandle, this.txtFile.Text, "", "");
			}
			// Any failure while building the message frees the handle before its error code is
			// returned.
			if(nRes!=(int)NetLib.NXC_RetErr.nxcNoErr)
			{
				NetLib.NXC_Mail_Free(nHandle);
				return nRes;
			}
			int nSendFlags = 0;
			// The show-dialog flag applies only in client mode; in SMTP mode the checkbox is
			// disabled and ignored here.
			if((m_nTypeEmail==NetLib.NXC_MailType.MailType_Client) && this.chkShowClientDlg.Checked)
				nSendFlags |= (int)NetLib.NXC_MailSendFlags.Mail_ShowDialog;
			nRes = NetLib.NXC_Mail_Send(nHandle, nSendFlags);
			// The handle is freed after sending whether or not the send succeeded.
			NetLib.NXC_Mail_Free(nHandle);
			return nRes;
		}
		private void btnSend_Click(object sender, System.EventArgs e)
		{
			/* We send Email message using/not supplied SMTP parameters.*/
			int nRes = this.DoSendEmail();
			/* Convert error code to the string.*/
			int nBytes = NetLib.NXC_Err_FormatErrorCode(nRes, null, 0);
			// The preceding call, with a null buffer and zero length, returns the byte count of
			// the message. When that count is 0, the status shows OK.
			string Res = "Result: ";
			if(nBytes>0)
			{
				// One byte more than reported keeps a trailing zero, so Bytes2StringA stops there
				// even when the text fills all nBytes.
				Byte[] pErr = new Byte[nBytes+1];
				NetLib.NXC_Err_FormatErrorCode(nRes, pErr, nBytes);
				string sText="";
				this.Bytes2StringA(ref sText, pErr);
				Res+=sText;
			}
			else
			{
				Res+="OK";
			}
			this.lblStatus.Text = Res;
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void btnBrowse_Click(object sender, System.EventArgs e)
		{
			// txtFile changes only when the dialog returns OK, so cancelling keeps the previous
			// path.
			if(DialogResult.OK==this.openFileDlg.ShowDialog(this))
			{
				this.txtFile.Text = this.openFileDlg.FileName;
			}
		}
		#endregion
		#region UI Event Handlers (Form)
		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// Checking this button raises rdoDefClient_CheckedChanged, which sets client mode and
			// disables the SMTP controls before any send.
			this.rdoDefClient.Checked = true;
		}
		private void btnAbout_Click(object sender, System.EventArgs e)
		{
			frmAbout dlgAbout = new frmAbout();
			dlgAbout.ShowDialog(this);
		}
		#endregion

	}

}
