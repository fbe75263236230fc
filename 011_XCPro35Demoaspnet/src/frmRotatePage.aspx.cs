/*
 * Rotates one page of an uploaded PDF by a chosen angle and sends the result back to the browser.
 * btnAdd_Click saves the upload, opens it through XCPro35_Defs and keeps the document handle and
 * page count in ViewState so they survive postbacks. btnOK_Click checks the 1-based page number,
 * sets the rotation, writes the result file, frees the handle and redirects to it. btnReturn_Click
 * frees any open handle before leaving, and the editing controls stay disabled until a document is
 * loaded.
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
	/// Demonstrates rotation of a page by 90, 180 or 270 degrees.
	/// </summary>
	public class frmRotatePage : System.Web.UI.Page
	{
		#region local variables
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.TextBox txtPageNum;
		protected System.Web.UI.WebControls.DropDownList cmbAngle;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnOK;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;
		#endregion

		/// <summary>
		/// The handle is stored as an int in ViewState, and 0 means no document is open; Page_Load
		/// sets it on the first request so the unboxing getter has a value.
		/// </summary>
		private int m_PDF
		{
			set{ ViewState["m_PDF"] = value;}
			get{ return (int)ViewState["m_PDF"];}
		}

		/// <summary>
		/// This is set only when a document is loaded, and btnOK_Click reads it as the upper bound
		/// of the page range.
		/// </summary>
		private int m_PagesCount
		{
			set{ ViewState["m_PagesCount"] = value; }
			get{ return (int)ViewState["m_PagesCount"]; }
		}

		#region private methods
		/// <summary>
		/// btnAdd and btnReturn are left untouched, so uploading and leaving stay possible while
		/// the rest is disabled.
		/// </summary>
		private void EnableAll(bool bEnable)
		{
			txtInputPDF.Enabled = bEnable;
			txtPagesCnt.Enabled = bEnable;
			txtPageNum.Enabled = bEnable;
			cmbAngle.Enabled = bEnable;
			btnOK.Enabled = bEnable;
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
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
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

		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			// Any document already open is deleted before a new one is loaded so its handle is not
			// lost when m_PDF is overwritten.
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			string strFile = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			// If no file path comes back, the handler ends with m_PDF already 0 and the controls
			// unchanged.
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
			txtPageNum.Text = "1";
			// The handle is saved only after the page count is read, so later postbacks can
			// operate on the same document.
			m_PDF = pdf;
			m_PagesCount = nPages;
			EnableAll(true);
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// The text is converted from 1-based to 0-based, and unparsable text becomes 0 - 1 =
			// -1, which the range check rejects; for example, "3" gives index 2, which is valid
			// only when there are at least 3 pages.
			int page = (int.TryParse(txtPageNum.Text, out page) ? page : 0) - 1;
			if( page < 0 || page >= m_PagesCount )
			{
				common.DisplayRes(true, "Number of page should be in a range from 1 up to " + m_PagesCount, lblStatus);
				return;
			}
			// The angle comes straight from the selected item's text, for example "90" gives 90.
			int angle = Convert.ToInt32(cmbAngle.SelectedItem.Text);
			string result = common.GetResultPDFName(Request);
			int res = XCPro35_Defs.PXCp_PageSetRotate(m_PDF, page, angle);
			res = XCPro35_Defs.PXCp_WriteDocumentW(m_PDF, result, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
			// The document is freed whether or not writing succeeded, so after an error the PDF
			// must be uploaded again.
			XCPro35_Defs.PXCp_Delete(m_PDF);
			m_PDF = 0;
			if(!PXCp_Error.IS_DS_SUCCESSFUL(res))
			{
				common.DisplayRes(true, PXCp_Error.ShowDSErrorString(res), lblStatus);
				return;
			}
			Response.Redirect(Request.Url.AbsoluteUri.Replace("frmRotatePage.aspx", "tmp/Result.pdf"));
		}
		#endregion
	}
}
