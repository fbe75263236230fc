/*
 * Uploads a PDF and lets the user pick a page range, output format and file-name prefix. It then
 * saves every image found on those pages into the application's tmp folder and redirects to a
 * generated HTML page that links to them. btnAdd_Click opens the document and keeps its native
 * handle, file name and page count in ViewState across postbacks. btnProcess_Click reads that
 * handle, writes the images and result.htm, and releases the handle. The four static arrays are
 * parallel tables indexed by the format list's selected index, and Return frees any open handle
 * before going back to the main page.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Demonstrates extraction of images from PDF pages.
	/// </summary>
	public class frmExtractImages : System.Web.UI.Page
	{
		#region fields
		private const int fmt_cnt=14;
		private static System.Web.UI.WebControls.ListItem[] m_liSaveFmt;
		private static string[] m_strSaveFmtExt;
		private static int[] m_nSaveFmt;
		private static int[] m_nSaveFmtBpp;
		#endregion

		// filled once for the application, before any request (a first GET or a postback) reads them
		static frmExtractImages()
		{
			// All four arrays share one index: dropdown position n selects the extension, format
			// id and image type at position n. An entry added to one array has to be added to all
			// four, with fmt_cnt raised to match.
			m_liSaveFmt = new System.Web.UI.WebControls.ListItem[fmt_cnt];
			m_strSaveFmtExt = new string[fmt_cnt];
			m_nSaveFmt = new int[fmt_cnt];
			m_nSaveFmtBpp = new int[fmt_cnt];
			m_liSaveFmt[0] = new ListItem("BMP (Windows Bitmap Files)");
			m_liSaveFmt[1] = new ListItem("PNG (Portable Network Graphic)");
			m_liSaveFmt[2] = new ListItem("GIF (Compuserve GIF)");
			m_liSaveFmt[3] = new ListItem("PGM (Portable Graymap)");
			m_liSaveFmt[4] = new ListItem("PBM (Portable Bitmap)");
			m_liSaveFmt[5] = new ListItem("PPM (Portable Pixelmap)");
			m_liSaveFmt[6] = new ListItem("JP2K (Jpeg 2000)");
			m_liSaveFmt[7] = new ListItem("JPEG (Jpeg)");
			m_liSaveFmt[8] = new ListItem("JNG (Jpeg Network Graphic)");
			m_liSaveFmt[9] = new ListItem("TGA (Truevision Targa)");
			m_liSaveFmt[10] = new ListItem("TIFF (TIFF Files)");
			m_liSaveFmt[11] = new ListItem("WBMP (Wireless mono bitmap)");
			m_liSaveFmt[12] = new ListItem("PCX (PC Paintbrush File Format)");
			m_liSaveFmt[13] = new ListItem("DCX (Multipage PCX)");

			// --- extensions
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

			// --- saving formats
			m_nSaveFmt[0] = 1112363040;
			// Passed unchanged as opt.fmtID when this row is selected.
			m_nSaveFmt[1] = 1347307296;
			m_nSaveFmt[2] = 1195984416;
			m_nSaveFmt[3] = 1346850080;
			m_nSaveFmt[4] = 1346522400;
			m_nSaveFmt[5] = 1347439904;
			m_nSaveFmt[6] = 1246769739;
			m_nSaveFmt[7] = 1246774599;
			m_nSaveFmt[8] = 1246644000;
			m_nSaveFmt[9] = 1413955872;
			m_nSaveFmt[10] = 1414088262;
			m_nSaveFmt[11] = 1463962960;
			m_nSaveFmt[12] = 1346590752;
			m_nSaveFmt[13] = 1145264160;

			// --- image types
			m_nSaveFmtBpp[0] = 14;
			// Passed unchanged as opt.imgType for the same row.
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
		}

		#region local variables
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.TextBox txtFrom;
		protected System.Web.UI.WebControls.TextBox txtTo;
		protected System.Web.UI.WebControls.TextBox txtImgPref;
		protected System.Web.UI.WebControls.DropDownList cmbFmt;
		protected System.Web.UI.WebControls.CheckBox chkMulty;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnProcess;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;
		#endregion

		/// <summary>
		/// The getter's cast fails if the key was never stored, so Page_Load stores 0 on the first
		/// GET before any postback reads it.
		/// </summary>
		private int m_PDF
		{
			set{ ViewState["m_PDF"] = value;}
			get{ return (int)ViewState["m_PDF"];}
		}

		private int m_PagesCount
		{
			set{ ViewState["m_PagesCount"] = value; }
			get{ return (int)ViewState["m_PagesCount"]; }
		}

		private string m_FileName
		{
			set{ ViewState["m_FileName"] = value; }
			get{ return (string)ViewState["m_FileName"]; }
		}

		#region form events
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!IsPostBack)
			{
				txtImgPref.Text = "IMG";

				EnableAll(false);

				// The list keeps the table's row order, which btnProcess_Click relies on when it
				// uses SelectedIndex into the static arrays.
				cmbFmt.Items.AddRange(m_liSaveFmt);
				cmbFmt.SelectedIndex = 0;
				m_PDF = 0;
			}
		}

		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			// Any document opened by an earlier upload is released before its handle is replaced.
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			// Saved as tmp/<control id>.pdf; null means the content type was wrong or the save
			// failed, and the reason is already on lblStatus.
			string strFile = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			if(strFile == null)
				return;
			if(inpBrowse.PostedFile.ContentLength > 0)
				txtInputPDF.Text = inpBrowse.PostedFile.FileName;
			common.GetFileSize(strFile);
			int pdf = 0;
			// The handle is created, filled from the saved file and asked for its page count; the
			// range boxes default to the whole document, e.g. 1 to 12 for a 12-page file.
			XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
			XCPro35_Defs.PXCp_ReadDocumentW(pdf, strFile, 0);
			int nPages = 0;
			XCPro35_Defs.PXCp_GetPagesCount(pdf, out nPages);
			txtPagesCnt.Text = nPages.ToString();
			txtFrom.Text = "1";
			txtTo.Text = nPages.ToString();
			m_FileName = strFile;
			// Kept in ViewState so the Process postback can reuse the open document.
			m_PDF = pdf;
			m_PagesCount = nPages;
			EnableAll(true);
			// EnableAll(true) has just switched chkMulty on for every format, so this call narrows
			// it back to the formats that allow it.
			cmbFmt_SelectedIndexChanged(sender, e);
		}

		private void btnReturn_Click(object sender, System.EventArgs e)
		{
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			common.GoToMainPage(this);
		}

		private void btnProcess_Click(object sender, System.EventArgs e)
		{
			int nFrom, nTo;
			// The boxes hold 1-based page numbers as shown to the user.
			if(!int.TryParse(txtFrom.Text, out nFrom) || !int.TryParse(txtTo.Text, out nTo))
			{
				common.DisplayRes(true, "Invalid page range", lblStatus);
				return;
			}
			int nIndex = 1;
			string strPref = txtImgPref.Text;
			// An empty prefix falls back to IMG, the same default Page_Load fills in.
			if(strPref == "")
				strPref = "IMG";
			int nFmt = cmbFmt.SelectedIndex;
			string strTmpDir = MapPath(Request.ApplicationPath + "/tmp");
			// Checks the first name the loop will produce. Later names differ only in the digits
			// added to the last path part, so they stay in the same folder.
			if(!IsInsideFolder(strTmpDir, strTmpDir + "\\" + strPref + nIndex.ToString() + m_strSaveFmtExt[nFmt]))
			{
				common.DisplayRes(true, "Invalid image file name prefix", lblStatus);
				return;
			}
			int nCount = 0;
			// Multi mode needs the box both checked and enabled, so a tick left over from GIF,
			// TIFF or DCX is ignored after switching to another format.
			bool bMulty = chkMulty.Enabled && chkMulty.Checked;
			string str = "<html><body><h1>Result</h1><br>";
			// nPage is 0-based: a range of 2 to 4 visits pages 1, 2 and 3.
			for(int nPage = nFrom - 1; nPage < nTo; ++nPage)
			{
				int nImages;
				XCPro35_Defs.PXCp_ImageGetCountOnPage(m_PDF, nPage, out nImages);
				for(int i = 0; i < nImages; ++i)
				{
					XCPro35_Defs.PXC_Matrix matrix = new XCPro35_Defs.PXC_Matrix();
					int nImage;
					XCPro35_Defs.PXCp_ImageGetFromPage(m_PDF, nPage, i, out nImage, ref matrix);

					XCPro35_Defs.PXCp_SaveImageOptions opt = new XCPro35_Defs.PXCp_SaveImageOptions();
					opt.fmtID = m_nSaveFmt[nFmt];
					opt.imgType = m_nSaveFmtBpp[nFmt];
					opt.bConvertToGray = 0;
					opt.bDither = 0;
					opt.bWriteAlpha = 0;
					// Each image is written at 300 by 300 DPI, without gray conversion, dithering
					// or alpha.
					opt.xDPI = 300;
					opt.yDPI = 300;
					opt.CompressionMethod = 0;
					opt.CompressionLevel = 0;
					// the first image starts the file anew, the others are appended to it
					if(bMulty && nCount > 0)
						opt.bAppendToExisting = 1;
					else
						opt.bAppendToExisting = 0;

					string strPath = MapPath(Request.ApplicationPath + "/tmp");
					// Without multi mode, each image gets its own number, e.g. IMG1.jpg, IMG2.jpg,
					// IMG3.jpg. In multi mode nIndex stays 1, so every image goes into IMG1.gif,
					// with the append flag set after the first.
					string strName = strPref + nIndex.ToString() + m_strSaveFmtExt[nFmt];
					strPath = strPath + "\\" + strName;
					XCPro35_Defs.PXCp_SaveDocImageIntoFileW(m_PDF, nImage, strPath, ref opt);

					// The link is the current page URL with the page file name replaced by
					// tmp/<name>, so it depends on tmp sitting beside this page.
					string strURL = Request.Url.AbsoluteUri.Replace("frmExtractImages.aspx", "tmp/" + strName);
					// In multi mode only the first link is added, since all images share one file.
					if(!bMulty || str.IndexOf("<a href=") == -1)
					{
						str += "<a href=\"";
						str += strURL;
						str += "\">";
						str += strPref;
						str += nIndex.ToString();
						str += "</a><br>";
					}
					++nCount;
					if(bMulty!=true)
						++nIndex;
				}
			}
			lblStatus.Text = nCount.ToString() + " file(s) extracted";

			string sUrl = Request.Url.AbsoluteUri.Replace("frmExtractImages.aspx", "frmMain.aspx");
			str += "<br><br><b><a href=\"";
			str += Request.Url.AbsoluteUri;
			str += "\">Return to Extract images page</a>";
			str += "&nbsp;&nbsp;&nbsp;<a href=\"";
			str += sUrl;
			str += "\">Return to main page</a></b>";
			str += "</html></body>";

			string newFile = MapPath(Request.ApplicationPath + "/tmp/result.htm");
			FileStream fw = File.Create(newFile);
			// Each character is cast to byte, keeping only its low 8 bits, so the HTML is written
			// as single-byte text.
			for(int i=0; i<str.Length; ++i)
			{
				fw.WriteByte((byte)(str[i]));
			}
			fw.Close();
			// The document is released and the handle cleared before the redirect, so a later
			// Return has nothing to free.
			XCPro35_Defs.PXCp_Delete(m_PDF);
			m_PDF=0;

			string filename = Request.Url.AbsoluteUri.Replace("frmExtractImages.aspx", "tmp/result.htm");
			Response.Redirect(filename);
		}

		private void cmbFmt_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Positions 2, 10 and 13 are GIF, TIFF and DCX in the format table; only these enable
			// the option of appending all images into one file.
			switch(cmbFmt.SelectedIndex)
			{
				case 2:
				case 10:
				case 13:
					chkMulty.Enabled = true;
					break;
				default:
					chkMulty.Enabled = false;
					break;
			}
		}
		#endregion

		#region private methods
		private static bool IsInsideFolder(string folder, string path)
		{
			try
			{
				// Both paths are made absolute, which resolves any ".." parts. The trailing
				// separator keeps "tmp2" from matching "tmp", and the comparison ignores case. Any
				// exception, such as one raised by invalid path characters, counts as outside.
				string baseDir = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar;
				return Path.GetFullPath(path).StartsWith(baseDir, StringComparison.OrdinalIgnoreCase);
			}
			catch(Exception)
			{
				return false;
			}
		}

		/// <summary>
		/// chkMulty is switched on together with the rest; btnAdd_Click narrows it right after.
		/// </summary>
		private void EnableAll(bool bEnable)
		{
			txtInputPDF.Enabled = bEnable;
			txtFrom.Enabled = bEnable;
			txtTo.Enabled = bEnable;
			txtImgPref.Enabled = bEnable;
			cmbFmt.Enabled = bEnable;
			chkMulty.Enabled = bEnable;
			btnProcess.Enabled = bEnable;
		}
		#endregion

		#region Page layout related code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			this.cmbFmt.SelectedIndexChanged += new System.EventHandler(this.cmbFmt_SelectedIndexChanged);
			this.btnProcess.Click += new System.EventHandler(this.btnProcess_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
