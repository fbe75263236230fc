/*
 * Dialog that opens a PDF through the XCPro35_Defs wrappers, shows its page count and size, and
 * extracts the images on a chosen page range into a chosen folder. Loading a document enables the
 * option controls, and choosing a folder enables OK. Every handler shares the document handle
 * m_pdf, which is released on error, on reload and on closing. The format combo indexes four
 * parallel tables filled at load. Those tables feed either the XCPro35 save call or the
 * Image-XChange path in SaveViaImgXChange, and in multipage mode all images go to one file
 * numbered 1.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Text;
using System.Runtime.InteropServices;




namespace XCPro35Demo
{
	/// <summary>
	/// Summary description for frmExtractImages.
	/// </summary>
	public class frmExtractImages : System.Windows.Forms.Form
	{
		#region public definition

		/// <summary>
		/// Length of the four format tables built in frmExtractImages_Load; the combo indices 0 to
		/// fmt_cnt - 1 address all of them.
		/// </summary>
		private const int fmt_cnt = 14;


		/// <summary>
		/// Image-XChange entry points, used only by SaveViaImgXChange; an image handle of 0 means
		/// none has been created yet.
		/// </summary>
		[DllImport("ixclib30.dll")]
		public static extern int IMG_ImageCreateEmpty(out int img);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_ImageInsertPage(int img, int index, int page);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_ImageDestroy(int img);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_GetSupportedFormatsCount();
		[DllImport("ixclib30.dll")]
		public static extern int IMG_GetFormatID(int num, out int id);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_GetFormatFlags(int num, out int flags);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_PageSetFormatLongParameter(int page, int id, int val);
		[DllImport("ixclib30.dll")]
		public static extern int IMG_ImageSaveToFileA(int img, string fname, int action);

		/// <summary>
		/// Passed as the action to IMG_ImageSaveToFileA; only Overwrite is used, so an existing
		/// file of the same name is replaced.
		/// </summary>
		public const int CreationDisposition_Skip = 1;
		public const int CreationDisposition_Overwrite = 2;

		/// <summary>
		/// Parameter IDs for IMG_PageSetFormatLongParameter, set on each page before it is
		/// inserted.
		/// </summary>
		public const int FP_ID_FORMAT = 1179472928;
		public const int FP_ID_ITYPE = 1230264656;
		public const int FP_ID_XDPI = 1146112344;
		public const int FP_ID_YDPI = 1146112345;
		
		#endregion // public definition

		#region variables

		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.Button btnOutputPDF;
		private System.Windows.Forms.TextBox txtOutputPDF;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Button btnInputPDF;
		private System.Windows.Forms.TextBox txtInputPDF;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtSize;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox txtPages;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.NumericUpDown udFromPage;
		private System.Windows.Forms.NumericUpDown udToPage;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.TextBox txtImagePrefix;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Document handle from PXCp_Init; 0 means no document is open, which OnError,
		/// btnInputPDF_Click and the Closing handler test before calling PXCp_Delete.
		/// </summary>
		private int m_pdf;
		private string m_strFileName;
		/// <summary>
		/// Output folder from the folder browser; it is empty until one is chosen, and OK is only
		/// enabled when it is not empty.
		/// </summary>
		private string m_strToOutput;
		/// <summary>
		/// Set by EnableAll, so loading a second document does not walk the controls again.
		/// </summary>
		private bool m_bEnabled;
		private int m_PagesCount;

		private System.Windows.Forms.OpenFileDialog openFileDlg;
		private System.Windows.Forms.SaveFileDialog saveFileDlg;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.ComboBox cmbFmtSave;
		private System.Windows.Forms.RadioButton optSavePro;
		private System.Windows.Forms.RadioButton optSaveImgX;
		private int m_FileSize;
		/// <summary>
		/// Parallel tables indexed by cmbFmtSave.SelectedIndex: display name, file extension,
		/// format ID, and the imgType value for the XCPro35 save options.
		/// </summary>
		private string[] m_strSaveFmt;
		private string[] m_strSaveFmtExt;
		private int[] m_nSaveFmt;
		private System.Windows.Forms.CheckBox chkMultypage;
		private int[] m_nSaveFmtBpp;

		#endregion // variables

		#region constructor & destructor
		public frmExtractImages()
		{

			// State starts empty; the controls are disabled later in frmExtractImages_Load, not
			// here.
			m_pdf = 0;
			m_strFileName = "";
			m_strToOutput = "";
			m_PagesCount = 0;
			m_FileSize = 0;
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
		#endregion // constructor & destructor

		#region Windows Form Designer generated code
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
			base.Dispose(disposing);
		}

		#region InitializeComponent
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnOutputPDF = new System.Windows.Forms.Button();
			this.txtOutputPDF = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.btnInputPDF = new System.Windows.Forms.Button();
			this.txtInputPDF = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.txtSize = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.txtPages = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.udFromPage = new System.Windows.Forms.NumericUpDown();
			this.udToPage = new System.Windows.Forms.NumericUpDown();
			this.label8 = new System.Windows.Forms.Label();
			this.txtImagePrefix = new System.Windows.Forms.TextBox();
			this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
			this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
			this.label7 = new System.Windows.Forms.Label();
			this.cmbFmtSave = new System.Windows.Forms.ComboBox();
			this.optSavePro = new System.Windows.Forms.RadioButton();
			this.optSaveImgX = new System.Windows.Forms.RadioButton();
			this.chkMultypage = new System.Windows.Forms.CheckBox();
			((System.ComponentModel.ISupportInitialize)(this.udFromPage)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.udToPage)).BeginInit();
			this.SuspendLayout();
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnCancel.Location = new System.Drawing.Point(200, 323);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(80, 24);
			this.btnCancel.TabIndex = 10;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnOK.Location = new System.Drawing.Point(104, 323);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(80, 24);
			this.btnOK.TabIndex = 9;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnOutputPDF
			// 
			this.btnOutputPDF.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnOutputPDF.Location = new System.Drawing.Point(352, 283);
			this.btnOutputPDF.Name = "btnOutputPDF";
			this.btnOutputPDF.Size = new System.Drawing.Size(24, 18);
			this.btnOutputPDF.TabIndex = 8;
			this.btnOutputPDF.Text = "...";
			this.btnOutputPDF.Click += new System.EventHandler(this.btnOutputPDF_Click);
			// 
			// txtOutputPDF
			// 
			this.txtOutputPDF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.txtOutputPDF.Location = new System.Drawing.Point(66, 283);
			this.txtOutputPDF.Name = "txtOutputPDF";
			this.txtOutputPDF.ReadOnly = true;
			this.txtOutputPDF.Size = new System.Drawing.Size(278, 20);
			this.txtOutputPDF.TabIndex = 41;
			this.txtOutputPDF.TabStop = false;
			this.txtOutputPDF.Text = "";
			// 
			// label6
			// 
			this.label6.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
			this.label6.Location = new System.Drawing.Point(2, 283);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(72, 16);
			this.label6.TabIndex = 40;
			this.label6.Text = "Output Path:";
			// 
			// btnInputPDF
			// 
			this.btnInputPDF.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.btnInputPDF.Location = new System.Drawing.Point(352, 8);
			this.btnInputPDF.Name = "btnInputPDF";
			this.btnInputPDF.Size = new System.Drawing.Size(24, 18);
			this.btnInputPDF.TabIndex = 0;
			this.btnInputPDF.Text = "...";
			this.btnInputPDF.Click += new System.EventHandler(this.btnInputPDF_Click);
			// 
			// txtInputPDF
			// 
			this.txtInputPDF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.txtInputPDF.Location = new System.Drawing.Point(66, 8);
			this.txtInputPDF.Name = "txtInputPDF";
			this.txtInputPDF.ReadOnly = true;
			this.txtInputPDF.Size = new System.Drawing.Size(278, 20);
			this.txtInputPDF.TabIndex = 39;
			this.txtInputPDF.TabStop = false;
			this.txtInputPDF.Text = "";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(2, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 37;
			this.label1.Text = "Input PDF:";
			// 
			// txtSize
			// 
			this.txtSize.Location = new System.Drawing.Point(66, 64);
			this.txtSize.Name = "txtSize";
			this.txtSize.ReadOnly = true;
			this.txtSize.Size = new System.Drawing.Size(80, 20);
			this.txtSize.TabIndex = 47;
			this.txtSize.TabStop = false;
			this.txtSize.Text = "";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(16, 64);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(40, 16);
			this.label3.TabIndex = 46;
			this.label3.Text = "Size:";
			// 
			// txtPages
			// 
			this.txtPages.Location = new System.Drawing.Point(66, 40);
			this.txtPages.Name = "txtPages";
			this.txtPages.ReadOnly = true;
			this.txtPages.Size = new System.Drawing.Size(80, 20);
			this.txtPages.TabIndex = 45;
			this.txtPages.TabStop = false;
			this.txtPages.Text = "";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(8, 40);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(48, 16);
			this.label2.TabIndex = 44;
			this.label2.Text = "Pages:";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 104);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(64, 16);
			this.label4.TabIndex = 48;
			this.label4.Text = "From page:";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(168, 104);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(56, 16);
			this.label5.TabIndex = 50;
			this.label5.Text = "To page:";
			// 
			// udFromPage
			// 
			this.udFromPage.Location = new System.Drawing.Point(72, 104);
			this.udFromPage.Name = "udFromPage";
			this.udFromPage.Size = new System.Drawing.Size(72, 20);
			this.udFromPage.TabIndex = 1;
			// 
			// udToPage
			// 
			this.udToPage.Location = new System.Drawing.Point(224, 104);
			this.udToPage.Name = "udToPage";
			this.udToPage.Size = new System.Drawing.Size(72, 20);
			this.udToPage.TabIndex = 2;
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(8, 136);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(72, 16);
			this.label8.TabIndex = 55;
			this.label8.Text = "Image prefix:";
			// 
			// txtImagePrefix
			// 
			this.txtImagePrefix.Location = new System.Drawing.Point(88, 136);
			this.txtImagePrefix.Name = "txtImagePrefix";
			this.txtImagePrefix.Size = new System.Drawing.Size(56, 20);
			this.txtImagePrefix.TabIndex = 3;
			this.txtImagePrefix.Text = "";
			// 
			// saveFileDlg
			// 
			this.saveFileDlg.FileName = "doc1";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(8, 168);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(120, 16);
			this.label7.TabIndex = 56;
			this.label7.Text = "Image format to save:";
			// 
			// cmbFmtSave
			// 
			this.cmbFmtSave.Location = new System.Drawing.Point(120, 168);
			this.cmbFmtSave.Name = "cmbFmtSave";
			this.cmbFmtSave.Size = new System.Drawing.Size(176, 21);
			this.cmbFmtSave.TabIndex = 4;
			this.cmbFmtSave.SelectedIndexChanged += new System.EventHandler(this.cmbFmtSave_SelectedIndexChanged);
			// 
			// optSavePro
			// 
			this.optSavePro.Checked = true;
			this.optSavePro.Location = new System.Drawing.Point(8, 200);
			this.optSavePro.Name = "optSavePro";
			this.optSavePro.Size = new System.Drawing.Size(160, 24);
			this.optSavePro.TabIndex = 5;
			this.optSavePro.TabStop = true;
			this.optSavePro.Text = "Save images via XCPro35 ";
			// 
			// optSaveImgX
			// 
			this.optSaveImgX.Location = new System.Drawing.Point(168, 200);
			this.optSaveImgX.Name = "optSaveImgX";
			this.optSaveImgX.Size = new System.Drawing.Size(192, 24);
			this.optSaveImgX.TabIndex = 6;
			this.optSaveImgX.Text = "Save images via Image-XChange";
			// 
			// chkMultypage
			// 
			this.chkMultypage.Location = new System.Drawing.Point(8, 232);
			this.chkMultypage.Name = "chkMultypage";
			this.chkMultypage.Size = new System.Drawing.Size(136, 24);
			this.chkMultypage.TabIndex = 7;
			this.chkMultypage.Text = "Create multipage file";
			// 
			// frmExtractImages
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(384, 368);
			this.Controls.Add(this.chkMultypage);
			this.Controls.Add(this.optSaveImgX);
			this.Controls.Add(this.optSavePro);
			this.Controls.Add(this.cmbFmtSave);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.txtImagePrefix);
			this.Controls.Add(this.txtSize);
			this.Controls.Add(this.txtPages);
			this.Controls.Add(this.txtOutputPDF);
			this.Controls.Add(this.txtInputPDF);
			this.Controls.Add(this.label8);
			this.Controls.Add(this.udToPage);
			this.Controls.Add(this.udFromPage);
			this.Controls.Add(this.label5);
			this.Controls.Add(this.label4);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnOutputPDF);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.btnInputPDF);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "frmExtractImages";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Extract images options";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.frmExtractImages_Closing);
			this.Load += new System.EventHandler(this.frmExtractImages_Load);
			((System.ComponentModel.ISupportInitialize)(this.udFromPage)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.udToPage)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion InitializeComponent
		#endregion Windows Form Designer generated code

		/// <summary>
		/// Returns the dialog to its no-document state after a failed load: frees the handle,
		/// clears the name, page count and folder, and disables the option controls.
		/// </summary>
		private void OnError()
		{
			if(m_pdf > 0)  
				XCPro35_Defs.PXCp_Delete(m_pdf);
			m_pdf = 0;
			m_PagesCount = 0;
			m_strFileName = "";
			m_strToOutput = "";

			DisableAll();
		}

		private void btnInputPDF_Click(object sender, System.EventArgs e)
		{
			this.openFileDlg.Filter = "PDF Files|*.pdf";

			if(DialogResult.OK == openFileDlg.ShowDialog())
			{
				try
				{
					m_strFileName = openFileDlg.FileName;
					this.txtInputPDF.Text = m_strFileName;

                    // Frees the previous document before PXCp_Init overwrites m_pdf, so reloading
                    // does not drop a live handle.
                    if (m_pdf != 0)
                    {
                        XCPro35_Defs.PXCp_Delete(m_pdf);
                        m_pdf = 0;
                    }

                    m_FileSize = XCPro35_Defs.GetFileSize(m_strFileName);
					XCPro35_Defs.PXCp_Init(out m_pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
					// A failed read throws, so the catch runs OnError and shows the library's
					// error text.
					int res = XCPro35_Defs.PXCp_ReadDocumentW(m_pdf, m_strFileName, 0);
					if(PXCp_Error.IS_DS_FAILED(res))
						throw new Exception(PXCp_Error.ShowDSErrorString(res));
					XCPro35_Defs.PXCp_GetPagesCount(m_pdf, out m_PagesCount);

					// pages count
					txtPages.Text = m_PagesCount.ToString();

					// file size
					txtSize.Text = XCPro35_Defs.GetSeparatedString(m_FileSize.ToString());

					// Spinners are one-based and default to the whole document; for 5 pages From
					// is 1 and To is 5. With 0 pages the Value of 1 falls above Maximum, which
					// throws and ends in OnError.
					udFromPage.Minimum = udToPage.Minimum = new decimal(1);
					udFromPage.Increment = udToPage.Increment = new decimal(1);
					udFromPage.Maximum = udToPage.Maximum = m_PagesCount;
					udFromPage.Value = new decimal(1);
					udToPage.Value = m_PagesCount;

					if(!m_bEnabled)
						EnableAll();
				}
				catch(System.Exception ex)
				{
					OnError();
					MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}	
		}

		private void frmExtractImages_Load(object sender, System.EventArgs e)
		{
			txtImagePrefix.Text = "IMG";
			// Leaves only the input picker, its label, Cancel and the multipage box untouched
			// until a PDF loads.
			DisableAll();

			m_strSaveFmt = new string[fmt_cnt];
			m_strSaveFmtExt = new string[fmt_cnt];
			m_nSaveFmt = new int[fmt_cnt];
			m_nSaveFmtBpp = new int[fmt_cnt];

			// Entries must keep the same order across all four tables;
			// cmbFmtSave_SelectedIndexChanged depends on positions 2, 10 and 13.
			m_strSaveFmt[0] = "BMP (Windows Bitmap Files)";
			m_strSaveFmt[1] = "PNG (Portable Network Graphic)";
			m_strSaveFmt[2] = "GIF (Compuserve GIF)";
			m_strSaveFmt[3] = "PGM (Portable Graymap)";
			m_strSaveFmt[4] = "PBM (Portable Bitmap)";
			m_strSaveFmt[5] = "PPM (Portable Pixelmap)";
			m_strSaveFmt[6] = "JP2K (Jpeg 2000)";
			m_strSaveFmt[7] = "JPEG (Jpeg)";
			m_strSaveFmt[8] = "JNG (Jpeg Network Graphic)";
			m_strSaveFmt[9] = "TGA (Truevision Targa)";
			m_strSaveFmt[10] = "TIFF (TIFF Files)";
			m_strSaveFmt[11] = "WBMP (Wireless mono bitmap)";
			m_strSaveFmt[12] = "PCX (PC Paintbrush File Format)";
			m_strSaveFmt[13] = "DCX (Multipage PCX)";

			m_strSaveFmtExt[0] = ".bmp";
			m_strSaveFmtExt[1] = ".png";
			m_strSaveFmtExt[2] = ".gif";
			m_strSaveFmtExt[3] = ".pgm";
			m_strSaveFmtExt[4] = ".pbm";
			m_strSaveFmtExt[5] = ".ppm";
			m_strSaveFmtExt[6] = ".j2k";
			m_strSaveFmtExt[7] = ".jpg";
			m_strSaveFmtExt[8] = ".jng";
			m_strSaveFmtExt[9] = ".tga";
			m_strSaveFmtExt[10] = ".tif";
			m_strSaveFmtExt[11] = ".wbm";
			m_strSaveFmtExt[12] = ".pcx";
			m_strSaveFmtExt[13] = ".dcx";

			m_nSaveFmt[0] = 1112363040; //'BMP'
			m_nSaveFmt[1] = 1347307296; //'PNG'
			m_nSaveFmt[2] = 1195984416; //'GIF'
			m_nSaveFmt[3] = 1346850080; //'PGM'
			m_nSaveFmt[4] = 1346522400; //'PBM'
			m_nSaveFmt[5] = 1347439904; //'PPM'
			m_nSaveFmt[6] = 1246769739; //'JP2K'
			m_nSaveFmt[7] = 1246774599; //'JPEG'
			m_nSaveFmt[8] = 1246644000; //'JNG'
			m_nSaveFmt[9] = 1413955872; //'TGA'
			m_nSaveFmt[10] = 1414088262; //'TIFF'
			m_nSaveFmt[11] = 1463962960; //'WBMP'
			m_nSaveFmt[12] = 1346590752; //'PCX'
			m_nSaveFmt[13] =  1145264160; //'DCX'

			m_nSaveFmtBpp[0] = 14;
			m_nSaveFmtBpp[1] = 13;
			m_nSaveFmtBpp[2] = 9;
			m_nSaveFmtBpp[3] = 17;
			m_nSaveFmtBpp[4] = 1;
			m_nSaveFmtBpp[5] = 13;
			m_nSaveFmtBpp[6] = 13;
			m_nSaveFmtBpp[7] = 13;
			m_nSaveFmtBpp[8] = 13;
			m_nSaveFmtBpp[9] = 14;
			m_nSaveFmtBpp[10] = 9;
			m_nSaveFmtBpp[11] = 1;
			m_nSaveFmtBpp[12] = 13;
			m_nSaveFmtBpp[13] = 13;

			
			this.cmbFmtSave.Items.AddRange(m_strSaveFmt);
			// Setting the index raises SelectedIndexChanged, which disables chkMultypage for the
			// first format.
			this.cmbFmtSave.SelectedIndex = 0;
			
		}

		// Returns the result of the save, or else of the last call made.
		private int SaveViaImgXChange(ref int img, int page, string fname, bool bSave)
		{
			// With bSave false the page is added to img and img stays open. With bSave true img is
			// written, destroyed and reset to 0. A call with page 0 and bSave true writes only
			// what was gathered, as btnOK_Click does to finish a multipage file.
			int res = 0;
			if(img == 0)
				res = IMG_ImageCreateEmpty(out img);
		
			if(page != 0)
			{
				// Each page gets the selected format ID and 300 DPI in both directions before it
				// is inserted.
				IMG_PageSetFormatLongParameter(page, FP_ID_FORMAT, m_nSaveFmt[cmbFmtSave.SelectedIndex]);
				IMG_PageSetFormatLongParameter(page, FP_ID_ITYPE, 0);
				IMG_PageSetFormatLongParameter(page, FP_ID_XDPI, 300);
				IMG_PageSetFormatLongParameter(page, FP_ID_YDPI, 300);

				res = IMG_ImageInsertPage(img, -1, page);
			}

			if(bSave)
			{
				res = IMG_ImageSaveToFileA(img, fname, CreationDisposition_Overwrite);
				IMG_ImageDestroy(img);
				img = 0;
			}
			return res;
		}
	
		/// <summary>
		/// Skips OK and chkMultypage: OK waits for an output folder, and chkMultypage follows the
		/// chosen format.
		/// </summary>
		private void EnableAll()
		{
			foreach(Control ctrl in this.Controls)
			{
				if(	ctrl.Name != "label1" && ctrl.Name != "txtInputPDF" && ctrl.Name != "btnInputPDF" && 
					ctrl.Name != "btnCancel" && ctrl.Name != "btnOK" && ctrl.Name != "chkMultypage")
					ctrl.Enabled = true;
			}
			m_bEnabled = true;
		}

		/// <summary>
		/// Unlike EnableAll this includes OK, so after it runs OK stays off until a folder is
		/// picked again.
		/// </summary>
		private void DisableAll()
		{
			foreach(Control ctrl in this.Controls)
			{
				if(	ctrl.Name != "label1" && ctrl.Name != "txtInputPDF" && ctrl.Name != "btnInputPDF" && 
					ctrl.Name != "btnCancel" && ctrl.Name != "chkMultypage")
					ctrl.Enabled = false;
			}
			m_bEnabled = false;
		}

		/// <summary>
		/// Returns the chosen output folder, or an empty string if none was chosen or a load
		/// failed.
		/// </summary>
		public string GetOutputStr()
		{
			return m_strToOutput;
		}
		
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void btnOutputPDF_Click(object sender, System.EventArgs e)
		{
			// SHGetPathFromIDList fills the buffer up to MAX_PATH (260) characters.
			StringBuilder b = new StringBuilder(260);

			XCPro35_Defs.BROWSEINFO bi = new XCPro35_Defs.BROWSEINFO();
            bi.lpszTitle = "Select directory";

			int pidl = XCPro35_Defs.SHBrowseForFolder(ref bi);
			XCPro35_Defs.SHGetPathFromIDList(pidl, b );
			string path = b.ToString();

			// When the buffer comes back empty, the earlier folder is kept.
			if(path != "") 
				m_strToOutput = path;

			this.txtOutputPDF.Text = m_strToOutput;
			this.btnOK.Enabled = m_strToOutput != "";
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// Spinner values are one-based and inclusive; the loop turns them into zero-based page
			// indices, so From 2 To 3 visits pages 1 and 2.
			int iFromPage = (int)udFromPage.Value;
			int iToPage = (int)udToPage.Value;

			string strPrefix = this.txtImagePrefix.Text;
			if(strPrefix == "")
				strPrefix = "IMG";

			int fileNum = 1;
			int nSaveFmt = this.cmbFmtSave.SelectedIndex;


			int iSavedImages = 0;
			int res = 0;
			int imgx = 0;

			// The box counts only while it is enabled, so a tick left over from GIF, TIFF or DCX
			// is ignored after switching to another format.
			bool bMultypage = chkMultypage.Enabled && chkMultypage.Checked;

			for(int i = iFromPage - 1; i < iToPage; ++i)
			{
				int img_cnt;
				XCPro35_Defs.PXCp_ImageGetCountOnPage(m_pdf, i, out img_cnt);

				for(int j = 0; j < img_cnt; ++j)
				{
					XCPro35_Defs.PXC_Matrix mtr = new XCPro35_Defs.PXC_Matrix();
					int img;
					XCPro35_Defs.PXCp_ImageGetFromPage(m_pdf, i, j, out img, ref mtr);				
					XCPro35_Defs.PXCp_SaveImageOptions opt = new XCPro35_Defs.PXCp_SaveImageOptions();

					if(optSavePro.Checked)
					{
						opt.fmtID = m_nSaveFmt[nSaveFmt];
						opt.imgType = m_nSaveFmtBpp[nSaveFmt];
						opt.bConvertToGray = 0;
						opt.bDither = 0;
						opt.bWriteAlpha = 0;
						opt.xDPI = opt.yDPI = 300;
						opt.CompressionMethod = 0;
						opt.CompressionLevel = 0;
						// Appending makes every image in the range go into the one file name,
						// since fileNum does not advance; the first image replaces a file left
						// from an earlier extraction.
						if(bMultypage && iSavedImages > 0)
							opt.bAppendToExisting = 1;
						else
							opt.bAppendToExisting = 0;
						
						// Names are folder, backslash, prefix, counter and extension; for example,
						// the third image of the range saved as PNG with prefix IMG becomes
						// IMG3.png.
						res = XCPro35_Defs.PXCp_SaveDocImageIntoFileW(m_pdf, img, txtOutputPDF.Text + "\\" + strPrefix + fileNum.ToString() + m_strSaveFmtExt[nSaveFmt], ref opt);
					}
					else
					{
						int pgimg;
						// This path needs the image as a page handle. Without multipage each image
						// is saved and freed at once; otherwise the pages collect in imgx.
						XCPro35_Defs.PXCp_GetDocImageAsXCPage(m_pdf, img, out pgimg);
					
						res = SaveViaImgXChange(ref imgx, pgimg, txtOutputPDF.Text + "\\" + strPrefix + fileNum.ToString() + m_strSaveFmtExt[nSaveFmt], !bMultypage);
					}

					// Only images that were saved are counted.
					if(PXCp_Error.IS_DS_SUCCESSFUL(res))
						iSavedImages++;

					// The counter advances for every image, saved or not, so a failed save leaves
					// a gap in the numbering.
					if(!bMultypage)
						fileNum++;
				}
			}

			if(optSaveImgX.Checked)
			{
				if(bMultypage)
				{
					// Writes the gathered pages to the single multipage file; if that write fails
					// nothing was produced, so the count drops to 0.
					if(PXCp_Error.IS_DS_FAILED(SaveViaImgXChange(ref imgx, 0, txtOutputPDF.Text + "\\" + strPrefix + fileNum.ToString() + m_strSaveFmtExt[nSaveFmt], true)))
						iSavedImages = 0;
				}
			}

			MessageBox.Show(iSavedImages.ToString() + " file(s) extracted", "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Information);
			this.Close();
		}

		private void cmbFmtSave_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Indexes 2, 10 and 13 are GIF, TIFF and DCX in the tables, the only formats for which
			// a multipage file can be chosen.
			switch(this.cmbFmtSave.SelectedIndex)
			{
				case 2:
				case 10:
				case 13:
					this.chkMultypage.Enabled = true;
					break;
				default: 
					this.chkMultypage.Enabled = false;
					break;
			}
		}

		/// <summary>
		/// Releases the document however the dialog closes, since Dispose does not free m_pdf.
		/// </summary>
		private void frmExtractImages_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			if(m_pdf != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_pdf);
				m_pdf = 0;
			}
		}
	}
}
