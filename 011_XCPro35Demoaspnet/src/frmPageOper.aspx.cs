/*
 * Opens one uploaded PDF and applies one of three page operations chosen in rdoOperType: setting
 * one page's crop box, copying a page range into a new document, or removing one page. pnlCrop,
 * pnlCopy and pnlRemove each hold the inputs for one operation, and only the selected panel is
 * visible. btnAdd_Click opens the document, keeps its handle, page count and path in ViewState and
 * prefills the inputs from page 1. btnOK_Click checks the 1-based page numbers, writes the outcome
 * to tmp/Result.pdf, releases the handle and redirects the browser to that file, so another
 * operation needs a new upload.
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
	/// Summary description for frmPageOper.
	/// </summary>
	public class frmPageOper : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.RadioButtonList rdoOperType;
		protected System.Web.UI.WebControls.Panel pnlCrop;
		protected System.Web.UI.WebControls.Panel pnlCopy;
		protected System.Web.UI.WebControls.Panel pnlRemove;
		protected System.Web.UI.WebControls.TextBox txtPageWidth;
		protected System.Web.UI.WebControls.TextBox txtPageHeight;
		protected System.Web.UI.WebControls.TextBox txtCropPageNum;
		protected System.Web.UI.WebControls.TextBox txtLeft;
		protected System.Web.UI.WebControls.TextBox txtTop;
		protected System.Web.UI.WebControls.TextBox txtRight;
		protected System.Web.UI.WebControls.TextBox txtBottom;
		protected System.Web.UI.WebControls.TextBox txtCopyFrom;
		protected System.Web.UI.WebControls.TextBox txtCopyTo;
		protected System.Web.UI.WebControls.TextBox txtRemovePage;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnOK;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;

		/// <summary>
		/// Holds the library handle in ViewState across postbacks; 0 means no document is open.
		/// </summary>
		private int m_PDF
		{
			set
			{
				ViewState["m_PDF"] = value;
			}
			get
			{
				return (int)ViewState["m_PDF"];
			}
		}


		private int m_PagesCount
		{
			set
			{
				ViewState["m_PagesCount"] = value;
			}
			get
			{
				return (int)ViewState["m_PagesCount"];
			}
		}

		private string m_FileName
		{
			set
			{
				ViewState["m_FileName"] = value;
			}
			get
			{
				return (string)ViewState["m_FileName"];
			}
		}
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!Page.IsPostBack)
			{
				pnlCrop.Visible = true;
				pnlCopy.Visible = false;
				pnlRemove.Visible = false;

				// Initialize PDF
				m_PDF = 0;
			}
		}

		/// <summary>
		/// Index 0 shows the crop panel, 1 the copy panel and 2 the remove panel; any other index
		/// leaves the panels as they are.
		/// </summary>
		private void rdoOperType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			switch(rdoOperType.SelectedIndex)
			{
				case 0:
					pnlCrop.Visible = true;
					pnlCopy.Visible = false;
					pnlRemove.Visible = false;
					break;
				case 1:
					pnlCrop.Visible = false;
					pnlCopy.Visible = true;
					pnlRemove.Visible = false;
					break;
				case 2:
					pnlCrop.Visible = false;
					pnlCopy.Visible = false;
					pnlRemove.Visible = true;
					break;
				default:
					break;
			}		
		}

		#region Web Form Designer generated code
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
			this.rdoOperType.SelectedIndexChanged += new System.EventHandler(this.rdoOperType_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
		}
		#endregion

		private void btnOK_Click(object sender, System.EventArgs e)
		{	
			// Get output file path
			string destName = MapPath(Request.ApplicationPath + "/tmp/Result.pdf");

			string URL = Request.Url.AbsoluteUri;
			// Builds the result's address from the current one, e.g. .../frmPageOper.aspx becomes
			// .../tmp/Result.pdf; this relies on the page name appearing in the request URL.
			URL = URL.Replace("frmPageOper.aspx", "tmp/Result.pdf");			

			if( rdoOperType.SelectedIndex == 0 )
			{
				int page;
				// a page number that is no number reads as 0, outside the ranges checked below
				page = (int.TryParse(txtCropPageNum.Text, out page) ? page : 0)-1;
				if( page < 0 || page >= m_PagesCount )
				{
					common.DisplayRes(true, "Number of page should be in a range from 1 up to "+m_PagesCount, lblStatus);
					return;
				}
				// new box coordinates
				XCPro35_Defs.PXC_RectF rect;
				// All four coordinates must parse; each is written straight into its field of
				// rect.
				if( !double.TryParse(txtLeft.Text, out rect.left) || !double.TryParse(txtTop.Text, out rect.top) ||
					!double.TryParse(txtRight.Text, out rect.right) || !double.TryParse(txtBottom.Text, out rect.bottom) )
				{
					common.DisplayRes(true, "Box coordinates should be numbers", lblStatus);
					return;
				}
					
				// The document is written only when setting the crop box succeeded; the handle is
				// deleted either way, and ret reports whichever step failed.
				int ret = XCPro35_Defs.PXCp_PageSetBox(m_PDF, page, XCPro35_Defs.PXC_PageBox.PB_CropBox, ref rect);
					
				if( PXCp_Error.IS_DS_SUCCESSFUL(ret) )
					ret = XCPro35_Defs.PXCp_WriteDocumentW(m_PDF, destName, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
				if( !PXCp_Error.IS_DS_SUCCESSFUL(ret) )
				{
					common.DisplayRes(true, PXCp_Error.ShowDSErrorString(ret), lblStatus);
					return;
				}
				// Display result
				Response.Redirect(URL);
			}
			else if( rdoOperType.SelectedIndex == 1 )
			{
				int nStartPage;
				int nEndPage;
				// Both numbers become 0-based, and text that is not a number becomes -1.
				nStartPage = (int.TryParse(txtCopyFrom.Text, out nStartPage) ? nStartPage : 0)-1;
				nEndPage = (int.TryParse(txtCopyTo.Text, out nEndPage) ? nEndPage : 0)-1;
				if( nStartPage < 0 || nStartPage >= m_PagesCount )
				{
					common.DisplayRes(true, "Number of page should be in a range from 1 up to "+m_PagesCount, lblStatus );
					return;
				}
				// The end page has only an upper bound here; a negative end is caught by the next
				// check because the start is at least 0, e.g. From "2" and To "x" give 1 and -1
				// and the start-after-end message.
				if( nEndPage >= m_PagesCount )
				{
					common.DisplayRes(true, "Number of page should be in a range from 1 up to "+m_PagesCount, lblStatus );
					return;
				}
				if( nStartPage > nEndPage )
				{
					common.DisplayRes(true, "Start page number can't be larger than End page number", lblStatus );
					return;
				}
				
				// Create new document where we insert pages from the source document
				int newPDF;

				// A second, empty document that receives the copied pages, so the source document
				// is left unchanged.
				XCPro35_Defs.PXCp_Init(out newPDF, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				
				// setup range to be copied
				XCPro35_Defs.PXCp_CopyPageRange[] range = new XCPro35_Defs.PXCp_CopyPageRange[1];
				range[0].StartPage = nStartPage;
				range[0].EndPage = nEndPage;
				range[0].InsertBefore = -1; // Insert to the end

				// do insert
				XCPro35_Defs.PXCp_InsertPagesTo(m_PDF, newPDF, range, 1, 0);
				
				// save result
				XCPro35_Defs.PXCp_WriteDocumentW(newPDF, destName, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);

				// Both handles are released before the redirect.
				XCPro35_Defs.PXCp_Delete(newPDF);
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;

				// display results
				Response.Redirect(URL);

			}
			else
			{
				int pageNumber;
				// The same 1-based to 0-based conversion, e.g. "1" removes the first page.
				pageNumber = (int.TryParse(txtRemovePage.Text, out pageNumber) ? pageNumber : 0)-1;
				if( pageNumber < 0 || pageNumber >= m_PagesCount )
				{
					common.DisplayRes(true, "Number of page should be in a range from 1 up to "+m_PagesCount, lblStatus );
					return;
				}
				// remove page from document
				int ret = XCPro35_Defs.PXCp_RemovePage(m_PDF, pageNumber);
				// save result
				if( PXCp_Error.IS_DS_SUCCESSFUL(ret) )
					ret = XCPro35_Defs.PXCp_WriteDocumentW(m_PDF, destName, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);

				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
				if( !PXCp_Error.IS_DS_SUCCESSFUL(ret) )
				{
					common.DisplayRes(true, PXCp_Error.ShowDSErrorString(ret), lblStatus);
					return;
				}

				// display results
				Response.Redirect(URL);
			}
		}

		private void btnReturn_Click(object sender, System.EventArgs e)
		{
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			common.GoToMainPage( this );
		}

		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			
			// copy pdf file to tmp directory
			string URL = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			
			if (URL != null)
			{
				// Change control to viewstate
				if(inpBrowse.PostedFile.ContentLength > 0)
					txtInputPDF.Text = inpBrowse.PostedFile.FileName;

				int pdf = 0;
				int nPagesCnt = 0;
				int ret = XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				ret = XCPro35_Defs.PXCp_ReadDocumentW(pdf, URL, 0);
				ret = XCPro35_Defs.PXCp_GetPagesCount(pdf, out nPagesCnt);
				m_PagesCount = nPagesCnt;
				txtPagesCnt.Text = (m_PagesCount).ToString();
				txtCropPageNum.Text = "1";
				// The copy range ends at the last page by default.
				txtCopyTo.Text = txtPagesCnt.Text;

				m_PDF = pdf;
				m_FileName = URL;
				EnableAll(true);

				// get page size
				XCPro35_Defs.PXC_RectF rect;
				// Reads the crop box of the first page; when the call returns this particular
				// code, the media box of the first page is read instead.
				ret = XCPro35_Defs.PXCp_PageGetBox(m_PDF, 0, XCPro35_Defs.PXC_PageBox.PB_CropBox, out rect);
				if(ret == -2112936170)
				{
					ret = XCPro35_Defs.PXCp_PageGetBox(m_PDF, 0, XCPro35_Defs.PXC_PageBox.PB_MediaBox, out rect);
				}

				// Width is right minus left and height is top minus bottom, e.g. left 0, bottom 0,
				// right 612 and top 792 give 612 and 792.
				txtPageWidth.Text = ( rect.right - rect.left ).ToString();
				txtPageHeight.Text = ( rect.top - rect.bottom ).ToString();
				// The crop fields start as a box from 0,0 to the page width and height.
				txtLeft.Text = "0";
				txtTop.Text = "0";
				txtRight.Text = txtPageWidth.Text;
				txtBottom.Text = txtPageHeight.Text;

			}
		}

		private void EnableAll(bool bEnable)
		{
		}		
	}
}
