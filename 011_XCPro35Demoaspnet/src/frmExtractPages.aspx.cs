/*
 * Uploads a PDF, copies a chosen page range into a new document written as tmp/Result.pdf, and
 * redirects the browser to that file. btnAdd_Click opens the upload and keeps its native handle,
 * file name and page count in ViewState. btnProcess_Click copies pages from that handle and
 * releases it on success. btnReturn_Click frees any open handle before going to the main page.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Demonstrates extraction of a page range into a new PDF document.
	/// </summary>
	public class frmExtractPages : System.Web.UI.Page
	{
		#region local variables
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.TextBox txtFrom;
		protected System.Web.UI.WebControls.TextBox txtTo;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnProcess;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;
		#endregion

		/// <summary>
		/// Page_Load stores 0 on the first GET so the getter's cast has a value on later postbacks.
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

		#region private methods
		private void EnableAll(bool bEnable)
		{
			txtInputPDF.Enabled = bEnable;
			txtPagesCnt.Enabled = bEnable;
			txtFrom.Enabled = bEnable;
			txtTo.Enabled = bEnable;
			// The status label is enabled and disabled along with the inputs.
			lblStatus.Enabled = bEnable;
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
			this.Load += new System.EventHandler(this.Page_Load);
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			this.btnProcess.Click += new System.EventHandler(this.btnProcess_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
		}
		#endregion

		#region form events
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!Page.IsPostBack)
			{
				EnableAll(false);
				m_PDF = 0;
			}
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
			// The boxes hold 1-based page numbers.
			if(!int.TryParse(txtFrom.Text, out nFrom) || !int.TryParse(txtTo.Text, out nTo))
			{
				common.DisplayRes(true, "Invalid page range", lblStatus);
				return;
			}
			string result = common.GetResultPDFName(Request);
			int pdfNew = 0;
			int res = XCPro35_Defs.PXCp_Init(out pdfNew, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
			XCPro35_Defs.PXCp_CopyPageRange[] range = new XCPro35_Defs.PXCp_CopyPageRange[1];
			// The copy range is 0-based, so a request for pages 2 to 5 becomes StartPage 1 and
			// EndPage 4.
			range[0].StartPage = nFrom - 1;
			range[0].EndPage = nTo - 1;
			range[0].InsertBefore = -1;
			res = XCPro35_Defs.PXCp_InsertPagesTo(m_PDF, pdfNew, range, 1, 0);
			// The document is written only if the copy succeeded; res then holds the write result,
			// so the single check below covers both steps.
			if(PXCp_Error.IS_DS_SUCCESSFUL(res))
				res = XCPro35_Defs.PXCp_WriteDocumentW(pdfNew, result, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
			// The new document is released on every path; only the source handle outlives a
			// failure.
			XCPro35_Defs.PXCp_Delete(pdfNew);
			// result is reused for the browser URL of tmp/Result.pdf, built by replacing the page
			// name in the current URL.
			result = Request.Url.AbsoluteUri.Replace("frmExtractPages.aspx", "tmp/Result.pdf");
			if(!PXCp_Error.IS_DS_SUCCESSFUL(res))
			{
				// the document stays open for another range
				common.DisplayRes(true, PXCp_Error.ShowDSErrorString(res), lblStatus);
				return;
			}
			// On success the source is released and its handle cleared, so another range needs a
			// new upload.
			XCPro35_Defs.PXCp_Delete(m_PDF);
			m_PDF = 0;
			Response.Redirect(result);
		}

		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			// A previous upload's document is released before its handle is replaced.
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			// null means the upload was rejected or could not be saved; the reason is already on
			// lblStatus.
			string strFile = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			if(strFile == null)
				return;
			if(inpBrowse.PostedFile.ContentLength > 0)
				txtInputPDF.Text = inpBrowse.PostedFile.FileName;
			int pdf = 0;
			int nPages = 0;
			XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
			XCPro35_Defs.PXCp_ReadDocumentW(pdf, strFile, 0);
			XCPro35_Defs.PXCp_GetPagesCount(pdf, out nPages);
			txtPagesCnt.Text = nPages.ToString();
			txtFrom.Text = "1";
			// The range defaults to the whole document, e.g. 1 to 8 for 8 pages.
			txtTo.Text = nPages.ToString();
			m_FileName = strFile;
			m_PDF = pdf;
			m_PagesCount = nPages;
			EnableAll(true);
		}
		#endregion
	}
}
