/*
 * Opens one uploaded PDF, shows its page count and current PDF version, and saves a copy set to a
 * version picked from a drop-down as tmp/Result.pdf. The library handle, page count, path and
 * current version are kept in ViewState across postbacks, so btnAdd_Click must run before
 * btnOK_Click can use them. An m_PDF of 0 means no document is open; every handler that replaces
 * or finishes with the handle deletes it and resets m_PDF to 0. m_sVers and m_iVers are parallel
 * arrays in which index i pairs a display label with its version value.
 */
using System;
using System.ComponentModel;
using System.Security.Principal;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Summary description for frmPDFVer.
	/// </summary>
	public class frmPDFVer : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button btnAdd;
		protected System.Web.UI.WebControls.TextBox txtPagesCnt;
		protected System.Web.UI.WebControls.TextBox txtInputPDF;
		protected System.Web.UI.WebControls.TextBox txtCurVer;
		protected System.Web.UI.WebControls.Button btnOK;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.WebControls.DropDownList cmbNewVer;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse;
		protected System.Web.UI.WebControls.Label lblStatus;
		
		/// <summary>
		/// Both arrays hold seven entries in the same order; LoadComboVersions and btnOK_Click use
		/// an index into one to reach the matching entry in the other.
		/// </summary>
		private static string[] m_sVers = new string[7]{"Ver. 1.0", "Ver. 1.1", "Ver. 1.2", "Ver. 1.3", "Ver. 1.4", "Ver. 1.5", "Ver. 1.6"};
		private static int[] m_iVers = new int[7]{(int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_0,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_1,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_2,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_3,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_4,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_5,
								  (int)XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_6};
	
		/// <summary>
		/// The getter unboxes the stored value, so Page_Load stores 0 on first load before any
		/// handler reads it.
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

		private XCPro35_Defs.PXC_SpecVersion m_CurVer
		{
			set
			{
				ViewState["m_CurVer"] = value;
			}
			get
			{
				return (XCPro35_Defs.PXC_SpecVersion)ViewState["m_CurVer"];
			}
		}

			
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!Page.IsPostBack)
			{
				m_PDF = 0;
			}
		}


		/// <summary>
		/// Lists every version except the document's current one, so six remain when the current
		/// version is among the seven. The default selection is the current version's offset from
		/// 1.0, capped at the last item. With versions numbered consecutively, as the
		/// current-version text lookup also assumes, a 1.4 document gives offset 4, which after
		/// removing 1.4 is "Ver. 1.5"; a 1.6 document gives offset 6, capped to 5, "Ver. 1.5".
		/// </summary>
		private void LoadComboVersions()
		{
			cmbNewVer.Items.Clear();
			for(int i = 0; i < 7; i++)
			{
				if(m_iVers[i] != (int)m_CurVer)
					cmbNewVer.Items.Add(m_sVers[i]);
			}
			cmbNewVer.SelectedIndex = Math.Min(m_CurVer - XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_0, cmbNewVer.Items.Count - 1);
		}


		private void btnAdd_Click(object sender, System.EventArgs e)
		{
			// Any document from an earlier upload is released before the new one is opened.
			if( m_PDF != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_PDF);
				m_PDF = 0;
			}
			
			// copy pdf file from another location
			string URL = common.DownloadFileToDir(this, inpBrowse.ID, inpBrowse.PostedFile, lblStatus);
			
			if (URL != null)
			{
				// Change view state
				if(inpBrowse.PostedFile.ContentLength > 0)
					txtInputPDF.Text = inpBrowse.PostedFile.FileName;

				int pdf = 0;
				int nPagesCnt = 0;
				XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				int ret = XCPro35_Defs.PXCp_ReadDocumentW(pdf, URL, 0);
				// On a read failure the new handle is deleted and the error text shown, and m_PDF
				// stays 0.
				if (!PXCp_Error.IS_DS_SUCCESSFUL(ret))
				{
					XCPro35_Defs.PXCp_Delete(pdf);
					common.DisplayRes(true, PXCp_Error.ShowDSErrorString(ret), lblStatus);
					return;
				}
				XCPro35_Defs.PXCp_GetPagesCount(pdf, out nPagesCnt);
				m_PagesCount = nPagesCnt;
				txtPagesCnt.Text = ( m_PagesCount).ToString();
					
				XCPro35_Defs.PXC_SpecVersion curver;
				XCPro35_Defs.PXCp_GetSpecVersion(pdf, out curver);
				m_CurVer = curver;				
				// The version's offset from 1.0 indexes m_sVers, e.g. a 1.3 document gives index
				// 3, "Ver. 1.3".
				txtCurVer.Text = m_sVers[m_CurVer - XCPro35_Defs.PXC_SpecVersion.PXC_SpecVersion_1_0];
				cmbNewVer.Enabled = true;
				// Replaces the client file name set above with the server path the file was saved
				// to.
				txtInputPDF.Text = URL;

				// The handle is stored only once the read has succeeded.
				m_PDF = pdf;
				m_FileName = URL;
					
				LoadComboVersions();
				EnableAll(true);
			}
		}



		private void EnableAll(bool bEnable)
		{
			lblStatus.Enabled = bEnable;
			txtPagesCnt.Enabled = bEnable;
			txtInputPDF.Enabled = bEnable;
			txtCurVer.Enabled = bEnable;
			cmbNewVer.Enabled = bEnable;
			btnOK.Enabled = bEnable;
		
		}
	
		private void btnOK_Click(object sender, System.EventArgs e)
		{
				
			// Maps the selected label back to its index by text; index stays -1 only when the text
			// is not in m_sVers.
			string strNewVer = cmbNewVer.SelectedItem.ToString();
			int index = -1;
			for( int i = 0; i < m_sVers.Length; i++ )
			{
				if( m_sVers[i] == strNewVer )
				{
					index = i;
					break;
				}
			}
			if( index == -1 )
			{
				lblStatus.Text = "Unknown error";
				return;
			}

			int ret; 
			ret = XCPro35_Defs.PXCp_SetSpecVersion(m_PDF, (XCPro35_Defs.PXC_SpecVersion)m_iVers[index]);
			// save modifed doc in temp directory
			string destName = MapPath(Request.ApplicationPath + "/tmp/Result.pdf");

			// write to destName location
			ret = XCPro35_Defs.PXCp_WriteDocumentW(m_PDF, destName, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite,0);
			// The handle is released whether or not the write succeeded, so a further change needs
			// a new upload.
			XCPro35_Defs.PXCp_Delete(m_PDF);
			m_PDF = 0;
      
			// ret holds the write's return code at this point, so it alone decides the message.
			if (PXCp_Error.IS_DS_SUCCESSFUL(ret))
			{
				common.DisplayRes(false, "Succeed", lblStatus);
			}
			else
			{	
				common.DisplayRes(true, PXCp_Error.ShowDSErrorString(ret), lblStatus);
			}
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
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
