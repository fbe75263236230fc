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
	/// This class implements main application page for the demo.
	/// It contains a list of available operations. Here you can choose any function to demonstrate
	/// </summary>
	public class frmMain : System.Web.UI.Page
	{
		#region local variables
		protected System.Web.UI.WebControls.CheckBox chkRun;
		protected System.Web.UI.WebControls.Button btnNext;
		protected System.Web.UI.WebControls.RadioButtonList rdoList;
		protected System.Web.UI.WebControls.Button btnClose;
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
			this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		#region form events
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!Page.IsPostBack)
			{
				common.CreateTempDir(Request, null);
			}
		}

		private void btnNext_Click(object sender, System.EventArgs e)
		{
			DoNext(rdoList.SelectedIndex);
		}
		#endregion

		#region private methods
		/// <summary>   
		/// Jumps to a page depending on parameter.      
		/// </summary>     
		/// <param name="index">index of current selection.</param>    
		/// <returns>None</returns> 
		private void DoNext(int index)
		{
			switch(index)
			{
				case 0:
					Response.Redirect("frmMerge.aspx");
					break;
				case 1:
					Response.Redirect("frmOptimization.aspx");
					break;
				case 2:
					Response.Redirect("frmExtractPages.aspx");
					break;
				case 3:
					Response.Redirect("frmExtractImages.aspx");
					break;
				case 4:
					Response.Redirect("frmPageInfo.aspx");
					break;
				case 5:
					Response.Redirect("frmRotatePage.aspx");
					break;
				case 6:
					Response.Redirect("frmWatermarks.aspx");
					break;
				case 7:
					Response.Redirect("frmPDFVer.aspx");
					break;
				case 8:
					Response.Redirect("frmPageOper.aspx");
					break;
				default:
					break;
			}
		}
		#endregion
	}
}
