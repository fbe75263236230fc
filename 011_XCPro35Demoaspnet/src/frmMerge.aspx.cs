/*
 * Saves several uploaded PDFs and joins them, in sorted file-name order, into tmp/Result.pdf, then
 * redirects the browser to it. btnProcess_Click first empties tmp and saves each filled file input
 * there as <control id>.pdf. It then opens the first sorted file as the target and appends every
 * page of each following file before writing the result. Native handles are created and released
 * within that one request.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Demonstrates merging of several PDF documents into one.
	/// </summary>
	public class frmMerge : System.Web.UI.Page
	{
		#region local variables
		protected System.Web.UI.WebControls.Button btnProcess;
		protected System.Web.UI.HtmlControls.HtmlInputFile somename;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Label lblFile1;
		protected System.Web.UI.WebControls.Label lblFile2;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpFile1;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpFile2;
		protected System.Web.UI.WebControls.Label lblFile3;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpFile3;
		protected System.Web.UI.HtmlControls.HtmlInputFile File2;
		protected System.Web.UI.HtmlControls.HtmlInputFile File3;
		protected System.Web.UI.WebControls.Button btnReturn;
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
			this.btnProcess.Click += new System.EventHandler(this.btnProcess_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		#region form events
		private void Page_Load(object sender, System.EventArgs e)
		{
		}

		private void btnProcess_Click(object sender, System.EventArgs e)
		{
			string strMerge = MapPath(Request.ApplicationPath + "/tmp");
			// Clears files left by earlier runs, including an old Result.pdf, so the merge sees
			// only this request's uploads.
			common.CreateTempDir(strMerge, lblStatus);
			
			// Only direct children of the control with ID frmMerge are scanned; if that control is
			// not found, nothing is saved and the count check below reports it.
			Control ctl = Page.FindControl("frmMerge");
			if (ctl != null)
			{
				foreach(Control c in ctl.Controls)
				{
					if(c is HtmlInputFile)
					{
						HtmlInputFile res = (HtmlInputFile)c;
						// Empty inputs are skipped, and a single failed save stops the whole
						// merge.
						if((res.PostedFile != null) && (res.PostedFile.ContentLength > 0))
						{
							if(common.DownloadFileToDir(this, res.ID, res.PostedFile, lblStatus) == null)
							return;
						}
					}
				}
			}

			string []str = Directory.GetFiles(strMerge);
			// Files are ordered by name, and the names come from the input control IDs, not from
			// their position on the page.
			Array.Sort(str);
			// Fewer than two saved files leaves nothing to merge.
			if(str.Length<2)
			{
				common.DisplayRes(true, "Must be selected more than one file", lblStatus);
				return;
			}

			string result = strMerge + "\\Result.pdf";
			int pdf;
			int ret = XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
			// The first file becomes the target. Each later file is read into its own handle, all
			// its pages from 0 to nPages-1 are appended, and that handle is released.
			ret = XCPro35_Defs.PXCp_ReadDocumentW(pdf, str[0], 0);
			for(int i = 1; i < str.Length; i++)
			{
				int pdfSrc;
				ret = XCPro35_Defs.PXCp_Init(out pdfSrc, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				ret = XCPro35_Defs.PXCp_ReadDocumentW(pdfSrc, str[i], 0);
				XCPro35_Defs.PXCp_CopyPageRange[] range = new XCPro35_Defs.PXCp_CopyPageRange[1];
				range[0].StartPage = 0;
				int nPages;
				ret = XCPro35_Defs.PXCp_GetPagesCount(pdfSrc, out nPages);
				range[0].EndPage = nPages - 1;
				range[0].InsertBefore = -1;
				ret = XCPro35_Defs.PXCp_InsertPagesTo(pdfSrc, pdf, range, 1, 0);
				ret = XCPro35_Defs.PXCp_Delete(pdfSrc);
			}
			// ret is overwritten by every call, so only the write's status decides between showing
			// the error and redirecting.
			ret = XCPro35_Defs.PXCp_WriteDocumentW(pdf, result, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
			XCPro35_Defs.PXCp_Delete(pdf);
			// This is the same file as result, expressed as a URL by replacing the page name in
			// the current URL with tmp/Result.pdf.
			result = Request.Url.AbsoluteUri.Replace("frmMerge.aspx", "tmp/Result.pdf");
			if(!PXCp_Error.IS_DS_SUCCESSFUL(ret))
			{
				common.DisplayRes(true, PXCp_Error.ShowDSErrorString(ret), lblStatus);
				return;
			}
			Response.Redirect(result);
		}

		private void btnReturn_Click(object sender, System.EventArgs e)
		{
			common.GoToMainPage(this);
		}
		#endregion
	}
}
