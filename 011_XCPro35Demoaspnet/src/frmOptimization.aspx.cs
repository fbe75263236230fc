/*
 * Lets the user upload several PDF files through the file inputs in the rows of tblMain, then
 * rewrites each uploaded file in place after font optimization, removal of named destinations and
 * stream compression. btnProcess_Click uploads the files, requires at least two, and writes each
 * file's size before and after into the second and third cells of its row. ShowAnotherControl
 * switches each row's first cell between its file input and a label holding the uploaded file
 * name, and btnRefresh_Click switches back so new files can be chosen. Both loops skip table row
 * 0, so URL slot i-1 belongs to table row i.
 */
using System;
using System.IO;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// Summary description for frmOptimization.
	/// </summary>
	public class frmOptimization : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblStatus;
		protected System.Web.UI.WebControls.Button btnProcess;
		protected System.Web.UI.WebControls.Button btnReturn;
		protected System.Web.UI.HtmlControls.HtmlTable tblMain;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse1;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse2;
		protected System.Web.UI.WebControls.Button btnRefresh;
		protected System.Web.UI.HtmlControls.HtmlInputFile inpBrowse3;
	
		/// <summary>
		/// Refresh starts hidden; btnProcess_Click shows it after a run and btnRefresh_Click hides
		/// it again.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!Page.IsPostBack)
			{
				btnRefresh.Visible = false;
			}
		}

		private void btnRefresh_Click(object sender, System.EventArgs e)
		{
			// Starts at row 1 because row 0 holds no file input; each file row's first cell is
			// switched back to show its input.
			for(int i = 1; i < tblMain.Rows.Count; i++)
			{
				HtmlTableCell cell = tblMain.Rows[i].Cells[0];
				ShowAnotherControl(cell.Controls, true);
				btnProcess.Visible = true;
				btnRefresh.Visible = false;
			}

		}
		

		private void btnProcess_Click(object sender, System.EventArgs e)
		{
			string srcdir = MapPath(Request.ApplicationPath + "/tmp");
			common.CreateTempDir(srcdir, lblStatus);
		
			// One slot per file row, e.g. a table of 4 rows gives 3 slots; a row with no uploaded
			// file keeps null and is skipped in the second loop.
			string[] URL = new string[tblMain.Rows.Count-1];
			int GoodCnt = 0;
			for(int i = 1; i < tblMain.Rows.Count; i++)
			{
				HtmlTableCell cell = tblMain.Rows[i].Cells[0];
				// inlclude an empty label in the cell so we can display file info in it.
				Label lbl = new Label();
				lbl.Attributes.Add("runat", "server");
				// The row index keeps label IDs distinct, e.g. row 2 gets lblFileName2.
				lbl.ID = "lblFileName"+i;
				lbl.Text = "No File";
				cell.Controls.Add(lbl);
				
				// After the label is appended the cell holds the input at index 0 and the label at
				// index 1, so false hides the input and shows the label.
				ShowAnotherControl(cell.Controls, false);
				HtmlInputFile fl = (HtmlInputFile)tblMain.Rows[i].Cells[0].Controls[0];
				if( fl.PostedFile.ContentLength > 0 )
				{
					lbl.Text = Path.GetFileName(fl.PostedFile.FileName);
					// download the file
					URL[i-1] = common.DownloadFileToDir(this, fl.ID, fl.PostedFile, lblStatus);
					// A null result ends the whole handler, leaving the remaining rows unprocessed
					// and the buttons as they were.
					if( URL[i-1] == null )
						return;
					GoodCnt++;
				}
			}
			
			// E.g. one file chosen in three rows gives GoodCnt 1, so nothing is optimized.
			if( GoodCnt < 2 )
			{
				common.DisplayRes(true, "Must be selected more than one file", lblStatus);
				return;
			}
			
			for( int i = 0; i < URL.Length; i++)
			{
				if( URL[i] != null)
				{
					int pdf = 0;
					FileInfo fi = new FileInfo(URL[i]);
					LiteralControl[] lc = new LiteralControl[2];
             
					// URL slot i maps back to table row i+1, whose second and third cells hold the
					// literal text for the two sizes.
					lc[0] = (LiteralControl)tblMain.Rows[i+1].Cells[1].Controls[0];
					lc[1] = (LiteralControl)tblMain.Rows[i+1].Cells[2].Controls[0];

					lc[0].Text = common.GetSeparatedString(fi.Length.ToString());

					// Each file gets its own handle: initialize, read, optimize, write back over
					// the same path, then delete.
					XCPro35_Defs.PXCp_Init(out pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
					
					XCPro35_Defs.PXCp_ReadDocumentW(pdf, URL[i], /*NULL*/0);

					// Here starts optimization process.
					XCPro35_Defs.PXCp_OptimizeFonts(pdf, 0);

					XCPro35_Defs.PXCp_OptimizeRemoveNamedDests(pdf);

					XCPro35_Defs.PXCp_OptimizeStreamCompression(pdf);

					XCPro35_Defs.PXCp_WriteDocumentW(pdf, URL[i], XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
					XCPro35_Defs.PXCp_Delete(pdf);

					// FileInfo keeps the length it read earlier; Refresh rereads it so the third
					// cell shows the size of the rewritten file.
					fi.Refresh();
					lc[1].Text = common.GetSeparatedString(fi.Length.ToString());
										
				}
			}
			btnProcess.Visible = false;
			btnRefresh.Visible = true;


		}
		
		/// <summary>
		/// With bShowFirst true the first control is shown and the second hidden, and the reverse
		/// when false; a collection with one control only gets that control's visibility set.
		/// </summary>
		void ShowAnotherControl(ControlCollection cc, bool bShowFirst)
		{
			cc[0].Visible = bShowFirst;
			if( cc.Count > 1 )
				cc[1].Visible = !bShowFirst;
		}




		private void btnReturn_Click(object sender, System.EventArgs e)
		{
			common.GoToMainPage( this );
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
			this.btnProcess.Click += new System.EventHandler(this.btnProcess_Click);
			this.btnReturn.Click += new System.EventHandler(this.btnReturn_Click);
			this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);

			this.ID = "frmOptimization";
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
