/*
 * Hosts a scanning demo as a multiple-document (MDI) main window. Each TWAIN and WIA menu command
 * wraps one method of the matching scanner object in a Caller.DemoFunc delegate and hands it, with
 * this form, to the single shared Caller. Both scanner objects are built once in the constructor,
 * share the log text box and the form, and live as long as the window. File commands open child
 * windows or save the active one. Toolbar buttons do not have their own logic: they forward to the
 * same menu handlers by their position in the toolbar.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// Summary description for frmMain.
	/// </summary>
	public class frmMain : System.Windows.Forms.Form
    {
        private System.Windows.Forms.MainMenu mainMenu;
        private System.Windows.Forms.MenuItem mnuFile;
        private System.Windows.Forms.MenuItem mnuFile_New;
        private System.Windows.Forms.MenuItem mnuFile_Save;
        private System.Windows.Forms.MenuItem mnuFile_Sep1;
        private System.Windows.Forms.MenuItem mnuFileExit;
        private System.Windows.Forms.MenuItem mnuView;
        private System.Windows.Forms.MenuItem mnuView_Toolbar;
        private System.Windows.Forms.MenuItem mnuView_Statusbar;
        private System.Windows.Forms.MenuItem mnuWindow;
        private System.Windows.Forms.MenuItem mnuWindow_Cascade;
        private System.Windows.Forms.MenuItem mnuWindow_HorTile;
        private System.Windows.Forms.MenuItem mnuWindow_VerTile;
        private System.Windows.Forms.MenuItem mnuWindow_ArrangeIcons;
        private System.Windows.Forms.MenuItem mnuTwain;
        private System.Windows.Forms.MenuItem mnuTwain_CreateObj;
        private System.Windows.Forms.MenuItem mnuTwain_DSop;
        private System.Windows.Forms.MenuItem mnuTwain_ScanUI;
        private System.Windows.Forms.MenuItem mnuTwain_Scan;
        private System.Windows.Forms.MenuItem mnuTwain_GetOSEStat;
        private System.Windows.Forms.MenuItem mnuTwain_ScanOpt;
        private System.Windows.Forms.MenuItem mnuTwain_CorrectBC;
        private System.Windows.Forms.MenuItem mnuTwain_DelObj;
        private System.Windows.Forms.MenuItem mnuTwain_DS_SelDef;
        private System.Windows.Forms.MenuItem mnuTwain_DS_SelSrcUI;
        private System.Windows.Forms.MenuItem mnuTwain_DS_BrowseSel;
        private System.Windows.Forms.MenuItem mnuTwain_DS_GetSrcNum;
        private System.Windows.Forms.MenuItem mnuTwain_DS_Open;
        private System.Windows.Forms.MenuItem mnuTwain_DS_Close;
        private System.Windows.Forms.MenuItem mnuWia;
        private System.Windows.Forms.MenuItem mnuWia_CreateObj;
        private System.Windows.Forms.MenuItem mnuWia_SelDevUI;
        private System.Windows.Forms.MenuItem mnuWia_SelDevbyID;
        private System.Windows.Forms.MenuItem mnuWia_DoTransUI;
        private System.Windows.Forms.MenuItem mnuWia_DoTrans;
        private System.Windows.Forms.MenuItem mnuWia_DelObj;
        private System.Windows.Forms.MenuItem mnuHelp;
        private System.Windows.Forms.MenuItem mnuHelp_About;
        private System.Windows.Forms.ToolBar   tlbMain;
        private System.Windows.Forms.ToolBarButton tlb_FileNew;
        private System.Windows.Forms.ImageList imgLst;
        private System.Windows.Forms.ToolBarButton tlb_FileSave;
        private System.Windows.Forms.ToolBarButton tlb_Sep1;
        private System.Windows.Forms.ToolBarButton tlb_ScanUI;
        private System.Windows.Forms.ToolBarButton tlb_Scan;
        private System.Windows.Forms.ToolBarButton tlb_Sep2;
        private System.Windows.Forms.ToolBarButton tlb_GetSrcNum;
        private System.Windows.Forms.ToolBarButton tlb_ScanOpt;
        private System.Windows.Forms.StatusBar stbMain;
        private System.Windows.Forms.TextBox txtLog;
        private System.Windows.Forms.Splitter splitter1;
        private System.Windows.Forms.SaveFileDialog saveDlg;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Built once with the log box and this form; every handler on the TWAIN menu, and the scan
        /// buttons on the toolbar, call methods on this same instance.
        /// </summary>
        private TwainScaner m_TwainScaner;
        /// <summary>
        /// Built the same way as the TWAIN object, but only the WIA menu handlers use it.
        /// </summary>
        private WiaScaner m_WiaScaner;
        /// <summary>
        /// Every scanner command runs through this one object as a DemoFunc delegate, together with
        /// this form.
        /// </summary>
        private Caller m_Caller;

		public frmMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

            // These must come after InitializeComponent, because txtLog is null until that call
            // and the scanner objects would otherwise get no log box.
            m_TwainScaner = new TwainScaner(txtLog, this);
            m_WiaScaner = new WiaScaner(txtLog, this);
            m_Caller    = new Caller(true);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// When disposing is true, the call comes from Dispose() rather than the finalizer.
			// components owns imgLst, because the image list was constructed with this container.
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
            this.components = new System.ComponentModel.Container();
            System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(frmMain));
            this.mainMenu = new System.Windows.Forms.MainMenu();
            this.mnuFile = new System.Windows.Forms.MenuItem();
            this.mnuFile_New = new System.Windows.Forms.MenuItem();
            this.mnuFile_Save = new System.Windows.Forms.MenuItem();
            this.mnuFile_Sep1 = new System.Windows.Forms.MenuItem();
            this.mnuFileExit = new System.Windows.Forms.MenuItem();
            this.mnuView = new System.Windows.Forms.MenuItem();
            this.mnuView_Toolbar = new System.Windows.Forms.MenuItem();
            this.mnuView_Statusbar = new System.Windows.Forms.MenuItem();
            this.mnuWindow = new System.Windows.Forms.MenuItem();
            this.mnuWindow_Cascade = new System.Windows.Forms.MenuItem();
            this.mnuWindow_HorTile = new System.Windows.Forms.MenuItem();
            this.mnuWindow_VerTile = new System.Windows.Forms.MenuItem();
            this.mnuWindow_ArrangeIcons = new System.Windows.Forms.MenuItem();
            this.mnuTwain = new System.Windows.Forms.MenuItem();
            this.mnuTwain_CreateObj = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DSop = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_SelDef = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_SelSrcUI = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_BrowseSel = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_GetSrcNum = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_Open = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DS_Close = new System.Windows.Forms.MenuItem();
            this.mnuTwain_ScanUI = new System.Windows.Forms.MenuItem();
            this.mnuTwain_Scan = new System.Windows.Forms.MenuItem();
            this.mnuTwain_GetOSEStat = new System.Windows.Forms.MenuItem();
            this.mnuTwain_ScanOpt = new System.Windows.Forms.MenuItem();
            this.mnuTwain_CorrectBC = new System.Windows.Forms.MenuItem();
            this.mnuTwain_DelObj = new System.Windows.Forms.MenuItem();
            this.mnuWia = new System.Windows.Forms.MenuItem();
            this.mnuWia_CreateObj = new System.Windows.Forms.MenuItem();
            this.mnuWia_SelDevUI = new System.Windows.Forms.MenuItem();
            this.mnuWia_SelDevbyID = new System.Windows.Forms.MenuItem();
            this.mnuWia_DoTransUI = new System.Windows.Forms.MenuItem();
            this.mnuWia_DoTrans = new System.Windows.Forms.MenuItem();
            this.mnuWia_DelObj = new System.Windows.Forms.MenuItem();
            this.mnuHelp = new System.Windows.Forms.MenuItem();
            this.mnuHelp_About = new System.Windows.Forms.MenuItem();
            this.tlbMain = new System.Windows.Forms.ToolBar();
            this.tlb_FileNew = new System.Windows.Forms.ToolBarButton();
            this.tlb_FileSave = new System.Windows.Forms.ToolBarButton();
            this.tlb_Sep1 = new System.Windows.Forms.ToolBarButton();
            this.tlb_ScanUI = new System.Windows.Forms.ToolBarButton();
            this.tlb_Scan = new System.Windows.Forms.ToolBarButton();
            this.tlb_Sep2 = new System.Windows.Forms.ToolBarButton();
            this.tlb_GetSrcNum = new System.Windows.Forms.ToolBarButton();
            this.tlb_ScanOpt = new System.Windows.Forms.ToolBarButton();
            this.imgLst = new System.Windows.Forms.ImageList(this.components);
            this.stbMain = new System.Windows.Forms.StatusBar();
            this.txtLog = new System.Windows.Forms.TextBox();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.saveDlg = new System.Windows.Forms.SaveFileDialog();
            this.SuspendLayout();
            // 
            // mainMenu
            // 
            this.mainMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuFile,
            this.mnuView,
            this.mnuWindow,
            this.mnuTwain,
            this.mnuWia,
            this.mnuHelp});
            // 
            // mnuFile
            // 
            this.mnuFile.Index = 0;
            this.mnuFile.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuFile_New,
            this.mnuFile_Save,
            this.mnuFile_Sep1,
            this.mnuFileExit});
            this.mnuFile.Text = "File";
            // 
            // mnuFile_New
            // 
            this.mnuFile_New.Index = 0;
            this.mnuFile_New.Text = "New";
            this.mnuFile_New.Click += new System.EventHandler(this.mnuFile_New_Click);
            // 
            // mnuFile_Save
            // 
            this.mnuFile_Save.Index = 1;
            this.mnuFile_Save.Text = "Save";
            this.mnuFile_Save.Click += new System.EventHandler(this.mnuFile_Save_Click);
            // 
            // mnuFile_Sep1
            // 
            this.mnuFile_Sep1.Index = 2;
            this.mnuFile_Sep1.Text = "-";
            // 
            // mnuFileExit
            // 
            this.mnuFileExit.Index = 3;
            this.mnuFileExit.Text = "Exit";
            this.mnuFileExit.Click += new System.EventHandler(this.mnuFileExit_Click);
            // 
            // mnuView
            // 
            this.mnuView.Index = 1;
            this.mnuView.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuView_Toolbar,
            this.mnuView_Statusbar});
            this.mnuView.Text = "View";
            // 
            // mnuView_Toolbar
            // 
            this.mnuView_Toolbar.Index = 0;
            this.mnuView_Toolbar.Text = "Toolbar";
            // 
            // mnuView_Statusbar
            // 
            this.mnuView_Statusbar.Index = 1;
            this.mnuView_Statusbar.Text = "Statusbar";
            // 
            // mnuWindow
            // 
            this.mnuWindow.Index = 2;
            this.mnuWindow.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuWindow_Cascade,
            this.mnuWindow_HorTile,
            this.mnuWindow_VerTile,
            this.mnuWindow_ArrangeIcons});
            this.mnuWindow.Text = "Window";
            // 
            // mnuWindow_Cascade
            // 
            this.mnuWindow_Cascade.Index = 0;
            this.mnuWindow_Cascade.Text = "Cascade";
            // 
            // mnuWindow_HorTile
            // 
            this.mnuWindow_HorTile.Index = 1;
            this.mnuWindow_HorTile.Text = "Tile Horizontal";
            // 
            // mnuWindow_VerTile
            // 
            this.mnuWindow_VerTile.Index = 2;
            this.mnuWindow_VerTile.Text = "Tile Vertical";
            // 
            // mnuWindow_ArrangeIcons
            // 
            this.mnuWindow_ArrangeIcons.Index = 3;
            this.mnuWindow_ArrangeIcons.Text = "Arrange Icons";
            // 
            // mnuTwain
            // 
            this.mnuTwain.Index = 3;
            this.mnuTwain.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuTwain_CreateObj,
            this.mnuTwain_DSop,
            this.mnuTwain_ScanUI,
            this.mnuTwain_Scan,
            this.mnuTwain_GetOSEStat,
            this.mnuTwain_ScanOpt,
            this.mnuTwain_CorrectBC,
            this.mnuTwain_DelObj});
            this.mnuTwain.Text = "TWAIN";
            // 
            // mnuTwain_CreateObj
            // 
            this.mnuTwain_CreateObj.Index = 0;
            this.mnuTwain_CreateObj.Text = "Create TWAIN object";
            this.mnuTwain_CreateObj.Click += new System.EventHandler(this.mnuTwain_CreateObj_Click);
            // 
            // mnuTwain_DSop
            // 
            this.mnuTwain_DSop.Index = 1;
            this.mnuTwain_DSop.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuTwain_DS_SelDef,
            this.mnuTwain_DS_SelSrcUI,
            this.mnuTwain_DS_BrowseSel,
            this.mnuTwain_DS_GetSrcNum,
            this.mnuTwain_DS_Open,
            this.mnuTwain_DS_Close});
            this.mnuTwain_DSop.Text = "Data source operation";
            // 
            // mnuTwain_DS_SelDef
            // 
            this.mnuTwain_DS_SelDef.Index = 0;
            this.mnuTwain_DS_SelDef.Text = "Select default Data Source";
            this.mnuTwain_DS_SelDef.Click += new System.EventHandler(this.mnuTwain_DS_SelDef_Click);
            // 
            // mnuTwain_DS_SelSrcUI
            // 
            this.mnuTwain_DS_SelSrcUI.Index = 1;
            this.mnuTwain_DS_SelSrcUI.Text = "Select Source with TWAIN UI";
            this.mnuTwain_DS_SelSrcUI.Click += new System.EventHandler(this.mnuTwain_DS_SelSrcUI_Click);
            // 
            // mnuTwain_DS_BrowseSel
            // 
            this.mnuTwain_DS_BrowseSel.Index = 2;
            this.mnuTwain_DS_BrowseSel.Text = "Browse/Select Data Source";
            this.mnuTwain_DS_BrowseSel.Click += new System.EventHandler(this.mnuTwain_DS_BrowseSel_Click);
            // 
            // mnuTwain_DS_GetSrcNum
            // 
            this.mnuTwain_DS_GetSrcNum.Index = 3;
            this.mnuTwain_DS_GetSrcNum.Text = "Get number of sources";
            this.mnuTwain_DS_GetSrcNum.Click += new System.EventHandler(this.mnuTwain_DS_GetSrcNum_Click);
            // 
            // mnuTwain_DS_Open
            // 
            this.mnuTwain_DS_Open.Index = 4;
            this.mnuTwain_DS_Open.Text = "Open Data Source";
            this.mnuTwain_DS_Open.Click += new System.EventHandler(this.mnuTwain_DS_Open_Click);
            // 
            // mnuTwain_DS_Close
            // 
            this.mnuTwain_DS_Close.Index = 5;
            this.mnuTwain_DS_Close.Text = "Close Data Source";
            this.mnuTwain_DS_Close.Click += new System.EventHandler(this.mnuTwain_DS_Close_Click);
            // 
            // mnuTwain_ScanUI
            // 
            this.mnuTwain_ScanUI.Index = 2;
            this.mnuTwain_ScanUI.Text = "Scan using UI";
            this.mnuTwain_ScanUI.Click += new System.EventHandler(this.mnuTwain_ScanUI_Click);
            // 
            // mnuTwain_Scan
            // 
            this.mnuTwain_Scan.Index = 3;
            this.mnuTwain_Scan.Text = "Scan without UI";
            this.mnuTwain_Scan.Click += new System.EventHandler(this.mnuTwain_Scan_Click);
            // 
            // mnuTwain_GetOSEStat
            // 
            this.mnuTwain_GetOSEStat.Index = 4;
            this.mnuTwain_GetOSEStat.Text = "Get Open/Select/Enable status";
            this.mnuTwain_GetOSEStat.Click += new System.EventHandler(this.mnuTwain_GetOSEStat_Click);
            // 
            // mnuTwain_ScanOpt
            // 
            this.mnuTwain_ScanOpt.Index = 5;
            this.mnuTwain_ScanOpt.Text = "Get/Set options for scanning";
            this.mnuTwain_ScanOpt.Click += new System.EventHandler(this.mnuTwain_ScanOpt_Click);
            // 
            // mnuTwain_CorrectBC
            // 
            this.mnuTwain_CorrectBC.Index = 6;
            this.mnuTwain_CorrectBC.Text = "Correct Brightness/Contrast";
            this.mnuTwain_CorrectBC.Click += new System.EventHandler(this.mnuTwain_CorrectBC_Click);
            // 
            // mnuTwain_DelObj
            // 
            this.mnuTwain_DelObj.Index = 7;
            this.mnuTwain_DelObj.Text = "Delete TWAIN object";
            this.mnuTwain_DelObj.Click += new System.EventHandler(this.mnuTwain_DelObj_Click);
            // 
            // mnuWia
            // 
            this.mnuWia.Index = 4;
            this.mnuWia.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuWia_CreateObj,
            this.mnuWia_SelDevUI,
            this.mnuWia_SelDevbyID,
            this.mnuWia_DoTransUI,
            this.mnuWia_DoTrans,
            this.mnuWia_DelObj});
            this.mnuWia.Text = "WIA";
            // 
            // mnuWia_CreateObj
            // 
            this.mnuWia_CreateObj.Index = 0;
            this.mnuWia_CreateObj.Text = "Create WIA object";
            this.mnuWia_CreateObj.Click += new System.EventHandler(this.mnuWia_CreateObj_Click);
            // 
            // mnuWia_SelDevUI
            // 
            this.mnuWia_SelDevUI.Index = 1;
            this.mnuWia_SelDevUI.Text = "Select device via UI";
            this.mnuWia_SelDevUI.Click += new System.EventHandler(this.mnuWia_SelDevUI_Click);
            // 
            // mnuWia_SelDevbyID
            // 
            this.mnuWia_SelDevbyID.Index = 2;
            this.mnuWia_SelDevbyID.Text = "Select device by ID";
            this.mnuWia_SelDevbyID.Click += new System.EventHandler(this.mnuWia_SelDevbyID_Click);
            // 
            // mnuWia_DoTransUI
            // 
            this.mnuWia_DoTransUI.Index = 3;
            this.mnuWia_DoTransUI.Text = "Do Transfer via UI";
            this.mnuWia_DoTransUI.Click += new System.EventHandler(this.mnuWia_DoTransUI_Click);
            // 
            // mnuWia_DoTrans
            // 
            this.mnuWia_DoTrans.Index = 4;
            this.mnuWia_DoTrans.Text = "Do Transfer witout UI";
            this.mnuWia_DoTrans.Click += new System.EventHandler(this.mnuWia_DoTrans_Click);
            // 
            // mnuWia_DelObj
            // 
            this.mnuWia_DelObj.Index = 5;
            this.mnuWia_DelObj.Text = "Delete WIA object";
            this.mnuWia_DelObj.Click += new System.EventHandler(this.mnuWia_DelObj_Click);
            // 
            // mnuHelp
            // 
            this.mnuHelp.Index = 5;
            this.mnuHelp.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.mnuHelp_About});
            this.mnuHelp.Text = "Help";
            // 
            // mnuHelp_About
            // 
            this.mnuHelp_About.Index = 0;
            this.mnuHelp_About.Text = "About";
            this.mnuHelp_About.Click += new System.EventHandler(this.mnuHelp_About_Click);
            // 
            // tlbMain
            // 
            this.tlbMain.Appearance = System.Windows.Forms.ToolBarAppearance.Flat;
            this.tlbMain.Buttons.AddRange(new System.Windows.Forms.ToolBarButton[] {
            this.tlb_FileNew,
            this.tlb_FileSave,
            this.tlb_Sep1,
            this.tlb_ScanUI,
            this.tlb_Scan,
            this.tlb_Sep2,
            this.tlb_GetSrcNum,
            this.tlb_ScanOpt});
            this.tlbMain.DropDownArrows = true;
            this.tlbMain.ImageList = this.imgLst;
            this.tlbMain.Location = new System.Drawing.Point(0, 0);
            this.tlbMain.Name = "tlbMain";
            this.tlbMain.ShowToolTips = true;
            this.tlbMain.Size = new System.Drawing.Size(360, 28);
            this.tlbMain.TabIndex = 0;
            this.tlbMain.ButtonClick += new System.Windows.Forms.ToolBarButtonClickEventHandler(this.tlbMain_ButtonClick);
            // 
            // tlb_FileNew
            // 
            this.tlb_FileNew.ImageIndex = 0;
            this.tlb_FileNew.ToolTipText = "Create a New File";
            // 
            // tlb_FileSave
            // 
            this.tlb_FileSave.ImageIndex = 1;
            this.tlb_FileSave.ToolTipText = "Save File";
            // 
            // tlb_Sep1
            // 
            this.tlb_Sep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
            // 
            // tlb_ScanUI
            // 
            this.tlb_ScanUI.ImageIndex = 2;
            this.tlb_ScanUI.ToolTipText = "Scan via UI";
            // 
            // tlb_Scan
            // 
            this.tlb_Scan.ImageIndex = 3;
            this.tlb_Scan.ToolTipText = "Scan without UI";
            // 
            // tlb_Sep2
            // 
            this.tlb_Sep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator;
            // 
            // tlb_GetSrcNum
            // 
            this.tlb_GetSrcNum.ImageIndex = 4;
            this.tlb_GetSrcNum.ToolTipText = "Getting Source Number";
            // 
            // tlb_ScanOpt
            // 
            this.tlb_ScanOpt.ImageIndex = 5;
            this.tlb_ScanOpt.ToolTipText = "Get/Set Scan Options";
            // 
            // imgLst
            // 
            this.imgLst.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit;
            this.imgLst.ImageSize = new System.Drawing.Size(16, 16);
            this.imgLst.ImageStream = ((System.Windows.Forms.ImageListStreamer) (resources.GetObject("imgLst.ImageStream")));
            this.imgLst.TransparentColor = System.Drawing.SystemColors.Control;
            // 
            // stbMain
            // 
            this.stbMain.Location = new System.Drawing.Point(0, 240);
            this.stbMain.Name = "stbMain";
            this.stbMain.Size = new System.Drawing.Size(360, 22);
            this.stbMain.TabIndex = 2;
            this.stbMain.Text = "Ready";
            // 
            // txtLog
            // 
            this.txtLog.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.txtLog.Enabled = false;
            this.txtLog.Location = new System.Drawing.Point(0, 144);
            this.txtLog.Multiline = true;
            this.txtLog.Name = "txtLog";
            this.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtLog.Size = new System.Drawing.Size(360, 96);
            this.txtLog.TabIndex = 3;
            this.txtLog.Text = "";
            // 
            // splitter1
            // 
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Location = new System.Drawing.Point(0, 141);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(360, 3);
            this.splitter1.TabIndex = 4;
            this.splitter1.TabStop = false;
            // 
            // frmMain
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(360, 262);
            this.Controls.Add(this.splitter1);
            this.Controls.Add(this.txtLog);
            this.Controls.Add(this.stbMain);
            this.Controls.Add(this.tlbMain);
            this.Icon = ((System.Drawing.Icon) (resources.GetObject("$this.Icon")));
            this.IsMdiContainer = true;
            this.Menu = this.mainMenu;
            this.Name = "frmMain";
            this.Text = "Scaner Demo";
            this.ResumeLayout(false);

        }
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// STAThread puts the UI thread in a single-threaded apartment, which Windows Forms and
			// the COM dialogs it hosts need.
			Application.Run(new frmMain());
		}

        /// <summary>
        /// Application.Exit closes every open form, including any MDI children, and ends the
        /// message loop started in Main.
        /// </summary>
        private void mnuFileExit_Click(object sender, System.EventArgs e)
        {
            Application.Exit();		
        }

        private void mnuSys_Exit_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        /// <summary>
        /// Restores the window only when it is minimized. A maximized or normal window is left as
        /// it is.
        /// </summary>
        private void mnuSys_Show_Click(object sender, EventArgs e)
        {
            if(WindowState==FormWindowState.Minimized)
                WindowState = FormWindowState.Normal;
        }

        /// <summary>
        /// Shared by the Help menu and the system About handler. Passing this as owner makes the
        /// box modal to the main window until it is closed.
        /// </summary>
        private void DoShowAbout()
        {
            frmAbout frm = new frmAbout();
            frm.ShowDialog(this);
        }

        private void mnuHelp_About_Click(object sender, System.EventArgs e)
        {
            DoShowAbout();            
        }

        private void mnuSys_About_Click(object sender, System.EventArgs e)
        {
            DoShowAbout();	
        }

        /// <summary>
        /// Each click creates a separate child window. MdiParent must be set before Show so the
        /// child opens inside this container (IsMdiContainer is true) and not as a top-level
        /// window.
        /// </summary>
        private void mnuFile_New_Click(object sender, System.EventArgs e)
        {
            try
            {
                frmChild frm = new frmChild();
                frm.MdiParent = this;
                frm.Show();
            }
            catch(Exception ex)
            {
                // Any failure while creating the child is shown in an error box instead of
                // escaping the click handler.
                Common.ErrorBox(this, ex.Message);
            }
        }

        /// <summary>
        /// Like every scanner handler below, this passes the method unexecuted as a delegate. When
        /// and how it runs is decided by CallDemoFunc, not here.
        /// </summary>
        private void mnuTwain_CreateObj_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.Init));
        }

        private void mnuTwain_DS_SelDef_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.SelectDefaultDataSource));
        }

        private void mnuTwain_DS_Open_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.OpenDataSource));
        }

        private void mnuTwain_DS_Close_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.CloseDataSource));
        }

        private void mnuTwain_DS_SelSrcUI_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.SelectDataSourceUI));
        }

        private void mnuTwain_DS_BrowseSel_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.SelectDataSourceByID));
        }

        private void mnuTwain_DS_GetSrcNum_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.GetNumberOfSources));
        }

        private void mnuTwain_ScanUI_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.ScanUI));
        }

        private void mnuTwain_Scan_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.Scan));
        }

        private void mnuTwain_GetOSEStat_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.GetOSEStat));
        }

        private void mnuTwain_ScanOpt_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.GetSetScanOpt));
        }

        private void mnuTwain_CorrectBC_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.CorrectBrightnessContrast));
        }

        private void mnuTwain_DelObj_Click(object sender, System.EventArgs e)
        {
            // Sends Uninit through the same path as Init, so the TWAIN instance stays the same
            // across delete and create cycles.
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_TwainScaner.Uninit));
        }

        /// <summary>
        /// The WIA handlers mirror the TWAIN ones but target m_WiaScaner. There are no separate
        /// data-source open, close or option commands for WIA.
        /// </summary>
        private void mnuWia_CreateObj_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.Init));
        }

        private void mnuWia_SelDevUI_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.SelectDataSourceUI));
        }

        private void mnuWia_SelDevbyID_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.SelectDataSourceByID));
        }

        private void mnuWia_DoTransUI_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.ScanUI));
        }

        private void mnuWia_DoTrans_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.Scan));
        }

        private void mnuWia_DelObj_Click(object sender, System.EventArgs e)
        {
            m_Caller.CallDemoFunc(this, new Caller.DemoFunc(m_WiaScaner.Uninit));
        }

        /// <summary>
        /// Saves the focused child only. With no child open, ActiveMdiChild is null and the call
        /// throws NullReferenceException. A non-frmChild active form makes the cast throw
        /// InvalidCastException. Both end up in the error box.
        /// </summary>
        private void mnuFile_Save_Click(object sender, System.EventArgs e)
        {
            try
            {
                frmChild frm = (frmChild)ActiveMdiChild;
                frm.SaveToFile();
            }
            catch(Exception ex)
            {
                Common.ErrorBox(this, ex.Message);
            }
        }

        /// <summary>
        /// Dispatch relies on each button's position in the order passed to AddRange, so reordering
        /// or inserting buttons changes which command runs. For example, tlb_Scan is added fifth,
        /// has index 4, and runs the TWAIN scan without UI. The separators at indexes 2 and 5 match
        /// no case and do nothing. All scan buttons target TWAIN, never WIA.
        /// </summary>
        private void tlbMain_ButtonClick(object sender, System.Windows.Forms.ToolBarButtonClickEventArgs e)
        {
            switch(tlbMain.Buttons.IndexOf(e.Button))
            {
                case 0:
                    // The toolbar's sender and event args are passed on as they are.
                    // ToolBarButtonClickEventArgs derives from EventArgs, and the menu handlers
                    // ignore both.
                    mnuFile_New_Click(sender, e);
                    break;
                case 1:
                    mnuFile_Save_Click(sender, e);
                    break;
                case 3:
                    mnuTwain_ScanUI_Click(sender, e);
                    break;
                case 4:
                    mnuTwain_Scan_Click(sender, e);
                    break;
                case 6:        	
                    mnuTwain_DS_GetSrcNum_Click(sender, e);
                    break;
                case 7:
                    mnuTwain_ScanOpt_Click(sender, e);
                    break;
            }
        }
    }
}
