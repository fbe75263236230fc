/*
 * Opens one uploaded PDF and shows, read-only, its standard document info fields and, for a chosen
 * page, its rotation and the coordinates of a chosen page box. btnAdd_Click opens the document,
 * keeps its handle, page count and path in ViewState and fills the fields for page 1 by calling
 * cmbCoord_SelectedIndexChanged. Changing the box in cmbCoord or pressing btnPageNum runs
 * DisplayPageInfo again with the page number typed in txtPageNum. An m_PDF of 0 means no document
 * is open; the handle is deleted on a new upload or on return to the main page.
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
	/// Summary description for frmPageInformation.
	/// </summary>
	public class frmPageInformation : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.WebControls.Label lblBrowseFile;
		protected System.Web.UI.WebControls.Button btnPageNum;
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.TextBox txtPageNum;
		protected System.Web.UI.WebControls.TextBox txtTitle;
		protected System.Web.UI.WebControls.TextBox txtAuthor;
		protected System.Web.UI.WebControls.TextBox txtSubject;
		protected System.Web.UI.WebControls.TextBox txtKeywords;
		protected System.Web.UI.WebControls.TextBox txtCreator;
		protected System.Web.UI.WebControls.TextBox txtProducer;
		protected System.Web.UI.WebControls.DropDownList cmbCoord;
		protected System.Web.UI.WebControls.TextBox txtLeft;
		protected System.Web.UI.WebControls.TextBox txtTop;
		protected System.Web.UI.WebControls.TextBox txtRight;
		protected System.Web.UI.WebControls.TextBox txtBottom;
		protected System.Web.UI.WebControls.TextBox txtRotateAngle;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;

		protected System.Web.UI.HtmlControls.HtmlForm frmPageInfo;

		// Page boxes defenitions
		private static XCPro35_Defs.PXC_PageBox[] m_nBoxes = new XCPro35_Defs.PXC_PageBox[]{XCPro35_Defs.PXC_PageBox.PB_MediaBox, XCPro35_Defs.PXC_PageBox.PB_CropBox,
			XCPro35_Defs.PXC_PageBox.PB_BleedBox, XCPro35_Defs.PXC_PageBox.PB_TrimBox, XCPro35_Defs.PXC_PageBox.PB_ArtBox};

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
			if(!IsPostBack)
			{
				// Until a document is opened, only the upload and return controls listed in
				// EnableAll stay usable.
				EnableAll(false);

				// Add page boxes to combo
				ListItem[]item = new ListItem[5]{new ListItem("Media Box"), new ListItem("Crop Box"), new ListItem("Bleed Box"), new ListItem("Trim Box"), new ListItem("Art Box")};
				// The item order matches m_nBoxes, since DisplayPageInfo picks the box by
				// SelectedIndex.
				cmbCoord.Items.AddRange(item);				
				cmbCoord.SelectedIndex = 0;

				// Prohibit editing for some controls
				txtTitle.ReadOnly = true;
				txtAuthor.ReadOnly = true;
				txtSubject.ReadOnly = true;
				txtKeywords.ReadOnly = true;
				txtCreator.ReadOnly = true;
				txtProducer.ReadOnly = true;
				txtRotateAngle.ReadOnly = true;
				txtLeft.ReadOnly = true;
				txtTop.ReadOnly = true;
				txtRight.ReadOnly = true;
				txtBottom.ReadOnly = true;

				// Stored so the m_PDF getter, which unboxes the ViewState value, has a value on
				// later postbacks.
				m_PDF = 0;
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
			this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
			this.btnPageNum.Click += new System.EventHandler(this.btnPageNum_Click);
			this.cmbCoord.SelectedIndexChanged += new System.EventHandler(this.cmbCoord_SelectedIndexChanged);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void btnAdd_Click(object sender, System.EventArgs e)
		{			
			if( m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			
			// copy pdf file from another location
			string URL = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			
			if (URL != null)
			{
				// Change control to viewstate
				if(inpBrowse.PostedFile.ContentLength > 0)
					txtInputPDF.Text = inpBrowse.PostedFile.FileName;


				common.GetFileSize(URL);
 
				// Open PDF to work
				int pdf = 0;
				XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				XCPro35_Defs.PXCp_ReadDocumentW(pdf, URL, 0);

				// Get page number
				int nPagesCnt = 0;
				XCPro35_Defs.PXCp_GetPagesCount(pdf, out nPagesCnt);
				txtPagesCnt.Text = nPagesCnt.ToString();
				// Page 1 is valid for any document with pages, so the display call below can run
				// straight away.
				txtPageNum.Text = "1";

				// Enable controls
				EnableAll(true);
				
				// Save connection to pdf
				m_PDF = pdf;
				m_FileName = URL;
				m_PagesCount = nPagesCnt;

				// Fills the box, rotation and info fields for page 1 and the box currently
				// selected.
				cmbCoord_SelectedIndexChanged(sender, e);
			}
		}



		/// <summary>
		/// Looks only at the direct children of the form frmPageInfo and sets Enabled on each
		/// WebControl whose ID is not in strIgnore. Controls nested inside other containers, and
		/// HTML controls, are not changed. When the form is not found nothing changes.
		/// </summary>
		private void EnableAll(bool bEnable)
		{
			// find form in the page
			Control objCtrl = Page.FindControl("frmPageInfo");
			if (objCtrl != null)
			{
				string[] strIgnore = new string[]{"lblBrowseFile", "inpBrowse", "btnReturn", "btnAdd"};
				foreach (Control ctrl in objCtrl.Controls)
				{
					// we got a web control - set its enabled attribute
					if( ctrl is WebControl)
					{
						WebControl txtBox = (WebControl)ctrl;
						bool bChange = true;
						foreach (string str in strIgnore)
						{
							if( txtBox.ID == str )
							{
								bChange = false;
								break;
							}
						}
						if( bChange )
							txtBox.Enabled = bEnable;
					}
				}
			}
		}

		private void DisplayPageInfo()
		{	
			XCPro35_Defs.PXC_RectF rectBox;
			// get parameters
			int rotate = 0;

			int nPageNum = 0;
			// Turns the 1-based text into a 0-based index, e.g. "3" gives 2; text that is not a
			// number gives -1.
			nPageNum = (int.TryParse(txtPageNum.Text, out nPageNum) ? nPageNum : 0) - 1;
			
			// Valid indexes run from 0 to m_PagesCount - 1, e.g. for 10 pages an entry of "11"
			// gives 10 and is rejected.
			if( nPageNum < 0 || nPageNum >= m_PagesCount )
			{
				common.DisplayRes(true, "Page number should be from 1 to " + m_PagesCount + " range", lblStatus);
				return;
			}

			// Indexes m_nBoxes by the combo position, e.g. index 2 gives the bleed box.
			XCPro35_Defs.PXC_PageBox nBox = m_nBoxes[cmbCoord.SelectedIndex];

			XCPro35_Defs.PXCp_PageGetBox(m_PDF, nPageNum, nBox, out rectBox);
			XCPro35_Defs.PXCp_PageGetRotate(m_PDF, nPageNum, out rotate);
			
			txtLeft.Text = rectBox.left.ToString();
			txtRight.Text = rectBox.right.ToString();
			txtTop.Text = rectBox.top.ToString();
			txtBottom.Text = rectBox.bottom.ToString();
			txtRotateAngle.Text = rotate.ToString();

			txtTitle.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Title);
			txtAuthor.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Author);
			txtSubject.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Subject);
			txtKeywords.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Keywords);
			txtCreator.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Creator);
			txtProducer.Text = GetInfo(XCPro35_Defs.PXC_StdInfoField.InfoField_Producer);
		}


		/// <summary>
		/// Calls the library twice: first with an empty string and size 0, which fills size; when
		/// that succeeds with a positive size, a string of that many spaces is passed in the second
		/// call and returned if that call also succeeds. Null is returned when either call fails or
		/// size is 0.
		/// </summary>
		private string GetInfo(XCPro35_Defs.PXC_StdInfoField field)
		{
			string s = "";
			int size = 0;
							
			int ret = XCPro35_Defs.PXCp_GetDocumentInfoW(m_PDF, field, s, ref size);
			if( PXCp_Error.IS_DS_SUCCESSFUL(ret) && size > 0 )
			{
				s = new string(' ', size);
				ret = XCPro35_Defs.PXCp_GetDocumentInfoW(m_PDF, field, s, ref size);
				if( PXCp_Error.IS_DS_SUCCESSFUL(ret) && size > 0 )
				{
					return s;
				}
			}
			return null;
		}
		

		private void btnReturn_Click(object sender, System.EventArgs e)
		{
			// Releases an open document before leaving the page.
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			common.GoToMainPage(this);
		}

		private void cmbCoord_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			DisplayPageInfo();		
		}

		private void btnPageNum_Click(object sender, System.EventArgs e)
		{
			DisplayPageInfo();
		}

	}
}
