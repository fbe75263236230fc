/*
 * Adds a text or image watermark to an uploaded PDF and sends the result back. btnAdd_Click saves
 * the upload, opens it and keeps the handle and page count in ViewState. btnOK_Click fills a
 * PXC_Watermark struct from the form, using parallel static arrays to turn dropdown and radio
 * indices into font names and enum values, then adds the watermark, writes the result and
 * redirects to it. rdoType switches between the text panel and the image panel, and
 * btnReturn_Click frees any open handle before leaving.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Demonstrates adding a text or image watermark to the pages of a PDF document.
	/// </summary>
	public class frmWatermarks : System.Web.UI.Page
	{
		#region fields
		// the order matches cmbFont: its selected index picks the name
		private static string[] m_FontNames = new string[]{"Courier New", "Courier New Bold",
			"Courier New Italic", "Courier New BoldItalic",
			"Helvetica", "Helvetica Bold",
			"Helvetica Italic", "Helvetica BoldItalic",
			"Times New Roman", "Times New Roman Bold",
			"Times New Roman Italic", "Times New Roman BoldItalic",
			"Symbol", "Zapfdingbats"};
		// the order matches cmbTextMode
		private static string[] m_ModeNames = new string[]{"FILL", "STROKE", "FILLSTROKE", "NONE"};
		/// <summary>
		/// This is indexed by cmbTextMode.SelectedIndex in step with m_ModeNames, so "NONE" at
		/// index 3 selects PXC_TextRendering_Invisible.
		/// </summary>
		private static XCPro35_Defs.PXC_TextRenderingMode[] m_TRModes = new XCPro35_Defs.PXC_TextRenderingMode[]{
			XCPro35_Defs.PXC_TextRenderingMode.PXC_TextRendering_Fill,
			XCPro35_Defs.PXC_TextRenderingMode.PXC_TextRendering_Stroke,
			XCPro35_Defs.PXC_TextRenderingMode.PXC_TextRendering_FillStroke,
			XCPro35_Defs.PXC_TextRenderingMode.PXC_TextRendering_Invisible};
		/// <summary>
		/// This is indexed by rdoPlace.SelectedIndex, so the radio items must follow this order:
		/// all, even, odd.
		/// </summary>
		private static XCPro35_Defs.PXC_WaterPlaceType[] m_Places = new XCPro35_Defs.PXC_WaterPlaceType[]{
			XCPro35_Defs.PXC_WaterPlaceType.PlaceType_AllPages,
			XCPro35_Defs.PXC_WaterPlaceType.PlaceType_EvenPages,
			XCPro35_Defs.PXC_WaterPlaceType.PlaceType_OddPages};
		#endregion

		#region local variables
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.RadioButtonList rdoType;
		protected System.Web.UI.WebControls.RadioButtonList rdoPlace;
		protected System.Web.UI.WebControls.RadioButtonList rdoOrder;
		protected System.Web.UI.WebControls.TextBox txtAngle;
		protected System.Web.UI.WebControls.CheckBox chkTransparency;
		protected System.Web.UI.WebControls.Panel pnlText;
		protected System.Web.UI.WebControls.TextBox txtWaterText;
		protected System.Web.UI.WebControls.DropDownList cmbFont;
		protected System.Web.UI.WebControls.DropDownList cmbTextMode;
		protected System.Web.UI.WebControls.TextBox txtFontSize;
		protected System.Web.UI.WebControls.TextBox txtLineWidth;
		protected System.Web.UI.WebControls.TextBox txtColor;
		protected System.Web.UI.WebControls.Panel pnlImage;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpImage;
		protected System.Web.UI.WebControls.TextBox txtPageNum;
		protected System.Web.UI.WebControls.TextBox txtWidth;
		protected System.Web.UI.WebControls.TextBox txtHeight;
		protected System.Web.UI.WebControls.CheckBox chkKeepAspect;
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnOK;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;
		#endregion

		/// <summary>
		/// The handle lives in ViewState as an int, and 0 means no document is open.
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
			this.rdoType.SelectedIndexChanged += new System.EventHandler(this.rdoType_SelectedIndexChanged);
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
		}
		#endregion

		#region form events
		private void Page_Load(object sender, System.EventArgs e)
		{
			// The lists are filled only on the first request because their items are restored on
			// postbacks, and adding them again would duplicate them.
			if(!Page.IsPostBack)
			{
				for(int i = 0; i < m_FontNames.Length; i++)
					cmbFont.Items.Add(m_FontNames[i]);
				for(int i = 0; i < m_ModeNames.Length; i++)
					cmbTextMode.Items.Add(m_ModeNames[i]);
				cmbFont.SelectedIndex = 0;
				cmbTextMode.SelectedIndex = 0;
				m_PDF = 0;
			}
		}

		private void rdoType_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Index 0 shows the text panel and index 1 shows the image panel; any other index
			// hides both.
			pnlText.Visible = (rdoType.SelectedIndex == 0);
			pnlImage.Visible = (rdoType.SelectedIndex == 1);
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
			// Any open document is freed before its handle is replaced.
			if(m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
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
			m_PDF = pdf;
			m_PagesCount = nPages;
			// Only btnOK is enabled here, and the other inputs keep their own state.
			btnOK.Enabled = true;
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			XCPro35_Defs.PXC_Watermark wk = new XCPro35_Defs.PXC_Watermark();
			// 127 of 255 is half opacity
			wk.m_Opacity = chkTransparency.Checked ? 127 : 255;
			// Marshal.SizeOf uses the struct's declared layout, so the size does not depend on the
			// arrays assigned later.
			wk.m_Size = Marshal.SizeOf(wk);
			// The angle is capped only from above, so "450" becomes 360, while text that is not a
			// number makes Convert.ToInt32 throw a FormatException.
			wk.m_Angle = Math.Min(Convert.ToInt32(txtAngle.Text), 360);
			wk.m_PlaceType = m_Places[rdoPlace.SelectedIndex];
			wk.m_PlaceOrder = rdoOrder.SelectedIndex == 0 ? XCPro35_Defs.PXC_WaterPlaceOrder.PlaceOrder_Foreground : XCPro35_Defs.PXC_WaterPlaceOrder.PlaceOrder_Background;
			string strText = "";
			if(rdoType.SelectedIndex == 0)
			{
				wk.m_Type = XCPro35_Defs.PXC_WaterType.WaterType_Text;
				strText = txtWaterText.Text;
				// The font name buffer is allocated at 64 elements before it is filled, and the
				// file name and text buffers below use 260 and 256.
				wk.m_FontName = new short[64];
				common.StringToShortArr(m_FontNames[cmbFont.SelectedIndex], wk.m_FontName);
				wk.m_FontSize = Convert.ToInt32(txtFontSize.Text);
				wk.m_Mode = m_TRModes[cmbTextMode.SelectedIndex];
				wk.m_LineWidth = Convert.ToInt32(txtLineWidth.Text);
				// the colour is packed as 0x00BBGGRR
				Color c = ColorTranslator.FromHtml(txtColor.Text);
				// As an example, "#FF8000" gives R=255, G=128, B=0, which packs to 255 | 32768 | 0
				// = 0x0080FF.
				wk.m_FColor = c.R | (c.G << 8) | (c.B << 16);
			}
			else
			{
				wk.m_Type = XCPro35_Defs.PXC_WaterType.WaterType_Image;
				// The image is saved under tmp with the control's ID plus the uploaded extension,
				// so every upload with the same extension goes to the same path.
				string strImage = MapPath(Request.ApplicationPath + "/tmp/" + inpImage.ID + Path.GetExtension(inpImage.PostedFile.FileName));
				inpImage.PostedFile.SaveAs(strImage);
				wk.m_FileName = new short[260];
				common.StringToShortArr(strImage, wk.m_FileName);
				int nPage = Convert.ToInt32(txtPageNum.Text);
				// Page numbers larger than the page count are clamped to the last page, for
				// example 9 with 5 pages becomes 5.
				if(nPage > m_PagesCount)
					nPage = m_PagesCount;
				// an image goes on the one page given as the place type
				wk.m_PlaceType = (XCPro35_Defs.PXC_WaterPlaceType)(nPage - 1);
				wk.m_ImagePageNumber = 0;
				wk.m_Width = Convert.ToInt32(txtWidth.Text);
				wk.m_Height = Convert.ToInt32(txtHeight.Text);
				wk.m_TransColor = -1;
				wk.m_bKeepAspect = chkKeepAspect.Checked ? 1 : 0;
			}
			// m_Text is filled for both types, and for an image strText stays "".
			wk.m_Text = new short[256];
			common.StringToShortArr(strText, wk.m_Text);
			int res = XCPro35_Defs.PXCp_AddWatermark(m_PDF, ref wk);
			string result = common.GetResultPDFName(Request);
			// The result is written only when adding the watermark succeeded, so res holds the
			// code of whichever step failed.
			if(PXCp_Error.IS_DS_SUCCESSFUL(res))
				res = XCPro35_Defs.PXCp_WriteDocumentW(m_PDF, result, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
			if(!PXCp_Error.IS_DS_SUCCESSFUL(res))
			{
				common.DisplayRes(true, PXCp_Error.ShowDSErrorString(res), lblStatus);
				return;
			}
			// The handle is freed only on success, so after an error the same document is still
			// open and OK can be tried again.
			XCPro35_Defs.PXCp_Delete(m_PDF);
			m_PDF = 0;
			Response.Redirect(Request.Url.AbsoluteUri.Replace("frmWatermarks.aspx", "tmp/Result.pdf"));
		}
		#endregion
	}
}
