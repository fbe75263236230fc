/*
 * A dialog that opens a PDF through the XCPro35_Defs handle calls, shows its page count and byte
 * size, turns a typed page list into sorted unique page numbers, and copies those pages into a new
 * document saved at a chosen path. The user must pick the input file first, which enables the
 * other controls, and then the output path, which enables OK. m_pdf holds the open source handle,
 * with 0 meaning none. It is released when another file is loaded, on a load error, after a
 * successful write and when the form closes. GetOutputStr lets the caller read the saved path
 * afterward.
 */
using System;
using System.Drawing;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace XCPro35Demo
{
	public class frmExtractPages : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button btnOutputPDF;
		private System.Windows.Forms.TextBox txtOutputPDF;
		private System.Windows.Forms.Button btnInputPDF;
		private System.Windows.Forms.TextBox txtInputPDF;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox txtSize;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox txtPages;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.TextBox txtSelectedPage;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnOK;
		private System.Windows.Forms.OpenFileDialog openFileDlg;
		private System.Windows.Forms.SaveFileDialog saveFileDlg;
		private System.ComponentModel.Container components = null;

		private System.Windows.Forms.Label label6;
		/// <summary>
		/// Handle of the loaded source document; 0 means none is open, and every release path
		/// resets it to 0.
		/// </summary>
		private int m_pdf;
		private string m_strFileName;
		private string m_strToOutput;
		/// <summary>
		/// Set by EnableAll and cleared by DisableAll so that loading another file does not enable
		/// the controls again.
		/// </summary>
		private bool m_bEnabled;
		private int m_PagesCount;
		private int m_FileSize;

		public frmExtractPages()
		{
			m_pdf = 0;
			m_strFileName = "";
			m_strToOutput = "";
			m_PagesCount = 0;
			m_FileSize = 0;
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnOutputPDF = new System.Windows.Forms.Button();
			this.txtOutputPDF = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.btnInputPDF = new System.Windows.Forms.Button();
			this.txtInputPDF = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.txtSize = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.txtPages = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.txtSelectedPage = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.openFileDlg = new System.Windows.Forms.OpenFileDialog();
			this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
			this.SuspendLayout();
			// 
			// btnOutputPDF
			// 
			this.btnOutputPDF.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right);
			this.btnOutputPDF.Location = new System.Drawing.Point(462, 192);
			this.btnOutputPDF.Name = "btnOutputPDF";
			this.btnOutputPDF.Size = new System.Drawing.Size(24, 18);
			this.btnOutputPDF.TabIndex = 2;
			this.btnOutputPDF.Text = "...";
			this.btnOutputPDF.Click += new System.EventHandler(this.btnOutputPDF_Click);
			// 
			// txtOutputPDF
			// 
			this.txtOutputPDF.Anchor = (((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right));
			this.txtOutputPDF.Location = new System.Drawing.Point(74, 192);
			this.txtOutputPDF.Name = "txtOutputPDF";
			this.txtOutputPDF.ReadOnly = true;
			this.txtOutputPDF.Size = new System.Drawing.Size(380, 20);
			this.txtOutputPDF.TabIndex = 15;
			this.txtOutputPDF.TabStop = false;
			this.txtOutputPDF.Text = "";
			// 
			// label6
			// 
			this.label6.Anchor = (System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left);
			this.label6.Location = new System.Drawing.Point(10, 192);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(72, 16);
			this.label6.TabIndex = 14;
			this.label6.Text = "Output PDF:";
			// 
			// btnInputPDF
			// 
			this.btnInputPDF.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right);
			this.btnInputPDF.Location = new System.Drawing.Point(462, 12);
			this.btnInputPDF.Name = "btnInputPDF";
			this.btnInputPDF.Size = new System.Drawing.Size(24, 18);
			this.btnInputPDF.TabIndex = 0;
			this.btnInputPDF.Text = "...";
			this.btnInputPDF.Click += new System.EventHandler(this.btnInputPDF_Click);
			// 
			// txtInputPDF
			// 
			this.txtInputPDF.Anchor = (((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right));
			this.txtInputPDF.Location = new System.Drawing.Point(74, 12);
			this.txtInputPDF.Name = "txtInputPDF";
			this.txtInputPDF.ReadOnly = true;
			this.txtInputPDF.Size = new System.Drawing.Size(380, 20);
			this.txtInputPDF.TabIndex = 13;
			this.txtInputPDF.TabStop = false;
			this.txtInputPDF.Text = "";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(10, 12);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(64, 16);
			this.label1.TabIndex = 11;
			this.label1.Text = "Input PDF:";
			// 
			// txtSize
			// 
			this.txtSize.Location = new System.Drawing.Point(74, 64);
			this.txtSize.Name = "txtSize";
			this.txtSize.ReadOnly = true;
			this.txtSize.Size = new System.Drawing.Size(80, 20);
			this.txtSize.TabIndex = 30;
			this.txtSize.TabStop = false;
			this.txtSize.Text = "";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(32, 64);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(40, 16);
			this.label3.TabIndex = 29;
			this.label3.Text = "Size:";
			// 
			// txtPages
			// 
			this.txtPages.Location = new System.Drawing.Point(74, 40);
			this.txtPages.Name = "txtPages";
			this.txtPages.ReadOnly = true;
			this.txtPages.Size = new System.Drawing.Size(80, 20);
			this.txtPages.TabIndex = 28;
			this.txtPages.TabStop = false;
			this.txtPages.Text = "";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(24, 40);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(48, 16);
			this.label2.TabIndex = 27;
			this.label2.Text = "Pages:";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(8, 104);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(88, 16);
			this.label4.TabIndex = 31;
			this.label4.Text = "Selected pages:";
			// 
			// txtSelectedPage
			// 
			this.txtSelectedPage.Location = new System.Drawing.Point(96, 104);
			this.txtSelectedPage.Name = "txtSelectedPage";
			this.txtSelectedPage.Size = new System.Drawing.Size(392, 20);
			this.txtSelectedPage.TabIndex = 1;
			this.txtSelectedPage.Text = "";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(96, 136);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(368, 48);
			this.label5.TabIndex = 33;
			this.label5.Text = "Pages to select are numbered beginning with 1. Pages are separated by commas. A " +
				"range of page numbers is indicated y a hyphen, e.g. \"3-6\". Example: \"1,2,5-7,10,1" +
				"1\" ";
			// 
			// btnCancel
			// 
			this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnCancel.Location = new System.Drawing.Point(256, 224);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(80, 24);
			this.btnCancel.TabIndex = 4;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnOK
			// 
			this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnOK.Location = new System.Drawing.Point(160, 224);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(80, 24);
			this.btnOK.TabIndex = 3;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// saveFileDlg
			// 
			this.saveFileDlg.FileName = "doc1";
			// 
			// frmExtractPages
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(496, 261);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.btnCancel,
																		  this.btnOK,
																		  this.label5,
																		  this.txtSelectedPage,
																		  this.label4,
																		  this.txtSize,
																		  this.label3,
																		  this.txtPages,
																		  this.label2,
																		  this.btnOutputPDF,
																		  this.txtOutputPDF,
																		  this.label6,
																		  this.btnInputPDF,
																		  this.txtInputPDF,
																		  this.label1});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "frmExtractPages";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Extract pages wizard";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.frmExtractPages_Closing);
			this.Load += new System.EventHandler(this.frmExtractPages_Load);
			this.ResumeLayout(false);

		}
		#endregion

		private void btnInputPDF_Click(object sender, System.EventArgs e)
		{
			openFileDlg.Filter="PDF Files|*.pdf";
			if (DialogResult.OK == openFileDlg.ShowDialog())
			{
				try
				{
					m_strFileName = openFileDlg.FileName;
					txtInputPDF.Text = m_strFileName;
					// The previous document is released before PXCp_Init overwrites m_pdf.
					if (m_pdf != 0)
					{
						XCPro35_Defs.PXCp_Delete(m_pdf);
						m_pdf = 0;
					}
					m_FileSize = XCPro35_Defs.GetFileSize(m_strFileName);
					XCPro35_Defs.PXCp_Init(out m_pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
					int res = XCPro35_Defs.PXCp_ReadDocumentW(m_pdf, m_strFileName, 0);
					// A read failure goes to the catch block, where OnError releases the handle
					// and disables the controls again.
					if (PXCp_Error.IS_DS_FAILED(res))
						throw new Exception(PXCp_Error.ShowDSErrorString(res));
					XCPro35_Defs.PXCp_GetPagesCount(m_pdf, out m_PagesCount);
					txtPages.Text = m_PagesCount.ToString();
					txtSize.Text = XCPro35_Defs.GetSeparatedString(m_FileSize.ToString());
					if (!m_bEnabled)
						EnableAll();
				}
				catch(Exception ex)
				{
					OnError();
					System.Windows.Forms.MessageBox.Show(ex.Message, "PDF Toolbox", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop);
				}
			}
		}

		/// <summary>
		/// Enables every control except the input picker, Cancel and OK. OK stays disabled until
		/// btnOutputPDF_Click sets an output path.
		/// </summary>
		private void EnableAll()
		{
			foreach (Control ctrl in this.Controls)
			{
				if (ctrl.Name != "label1" && ctrl.Name != "txtInputPDF" 
							&& ctrl.Name != "btnInputPDF"
							&& ctrl.Name != "btnCancel" && ctrl.Name != "btnOK")
					ctrl.Enabled = true;
			}
			m_bEnabled = true;
		}

		/// <summary>
		/// Disables everything except the input picker and Cancel, so the user can always load
		/// another file or leave.
		/// </summary>
		private void DisableAll()
		{
			foreach (Control ctrl in this.Controls)
			{
				if (ctrl.Name != "label1" && ctrl.Name != "txtInputPDF" 
							&& ctrl.Name != "btnInputPDF"
							&& ctrl.Name != "btnCancel")
					ctrl.Enabled = false;
			}
			m_bEnabled = false;
		}

		/// <summary>
		/// Clearing both paths makes the guard in btnOK_Click fail until new input and output files
		/// are chosen.
		/// </summary>
		private void OnError()
		{
			if (m_pdf > 0)
			{
				XCPro35_Defs.PXCp_Delete(m_pdf);
			}
			m_pdf = 0;
			m_PagesCount = 0;
			m_strFileName = "";
			m_strToOutput = "";
			DisableAll();
		}

		private void frmExtractPages_Load(object sender, System.EventArgs e)
		{
			DisableAll();
		}

		private void btnOutputPDF_Click(object sender, System.EventArgs e)
		{
			saveFileDlg.Filter="PDF Files|*.pdf";
			if (DialogResult.OK == saveFileDlg.ShowDialog())
			{
				m_strToOutput = saveFileDlg.FileName;			
				txtOutputPDF.Text = m_strToOutput;
				btnOK.Enabled = true;
			}
		}

		public string GetOutputStr()
		{
			return m_strToOutput;
		}

		/// <summary>
		/// Grows arr when index plus count would reach its end. For example, length 4, index 2 and
		/// count 3 gives 2 &lt;= 3, so a new array of (4+3)*2 = 14 is made with the old values
		/// copied to the front.
		/// </summary>
		private void prepare_array(ref int[] arr, int index, int count)
		{
			int arr_len = arr.Length;
			if ((arr_len - index) <= count)
			{
				int[] temp = new int[(arr_len + count) * 2];
				arr.CopyTo(temp, 0);
				arr = temp;
			}
		}

		/// <summary>
		/// str must be non-empty, since str[0] is read first. One leading and one trailing comma
		/// are removed, then only letters, digits, commas and hyphens are kept.
		/// </summary>
		private string DoFilter(string str)
		{
			if (str[0] == ',')
				str = str.Substring(1, str.Length - 1);
			if (str[str.Length - 1] == ',')
				str = str.Remove(str.Length - 1, 1);

			int len = str.Length;
			string txt = "";
			for (int i = 0; i < len; i++)
			{
				char ch = str[i];
				if ((ch >= '0' && ch <= '9') || (ch>='a' && ch <='z') || 
					(ch>='A' && ch <='Z') || (ch==',') || (ch=='-'))
					txt += ch;
			}
			return txt;
		}

		/// <summary>
		/// Keeps only the digits, so "1a2" gives 12 and an input with no digits gives 0. More than
		/// ten digits can exceed the int range, and then int.Parse throws.
		/// </summary>
		private int DoIntFilter(string str)
		{
			int len = str.Length;
			string txt = "";
			for (int i = 0; i < len; i++)
			{
				char ch = str[i];
				if (ch >= '0' && ch <= '9')
					txt += ch;
			}
			if (txt == "")
				txt = "0";
			return int.Parse(txt);
		}

		/// <summary>
		/// With max_value 8, "1,2,5-7,10,11" gives 1,2,5,6,7,8,8. Single numbers above the page
		/// count are clamped to the last page, and zero is dropped. Duplicates are kept here and
		/// removed by RemoveIdentity.
		/// </summary>
		private int[] GetPagesArray(string strPages, int max_value)
		{
			List<int> plist = new List<int>();
			
			string[] pages = strPages.Split(new char[] {','});
			foreach (var page in pages)
			{
				if (page.IndexOf('-') <= -1) // is there any page selectors?
				{
					int page_number = DoIntFilter(page);
					if (page_number > max_value)
						page_number = max_value;
					if (page_number > 0)
						plist.Add(page_number);
				}
				else
				{
					int firstpage = 0;
					int lastpage = 0;

					// Only the first two parts are read, so "3-6-9" acts as "3-6". A missing end,
					// as in "5-", leaves lastpage at 0 and adds nothing. A reversed range such as
					// "7-3" also adds nothing, because the loop never runs.
					var list = page.Split(new char[]{'-'});
					if (list.Length > 1)
					{
						firstpage = DoIntFilter(list[0]);
						if (firstpage > max_value) firstpage = max_value;
						// A range with no start or starting at zero, such as "-3" or "0-3", starts
						// at page 1.
						if (firstpage < 1) firstpage = 1;
						lastpage = DoIntFilter(list[1]);
						if (lastpage > max_value) lastpage = max_value;
					}
					if (lastpage > 0)
					{
						for (int i = firstpage; i <= lastpage; ++i)
							plist.Add(i);
					}
				}
			}
			plist.Sort();
			return plist.ToArray();
		}

		/// <summary>
		/// Ascending in-place heap sort over the first N elements of A.
		/// </summary>
		class sorter
		{
			private static int LeftChild(int i)
			  {
			    return 2*i+1;
			  }
			  
			private static bool GT(int  a, int  b)
			{ return a > b; }
			  
			private static bool LT(int  a, int  b)
			{ return a < b; }

			/// <summary>
			/// Sifts A[i] down within the first N slots. The larger child moves up until tmp is no
			/// smaller than both children, and then tmp is stored in the hole.
			/// </summary>
			private static void PERCDOWN(int[] A, int i, int N)
			  {
			    int child;
			    int tmp;

			    for(tmp = A[i] ; LeftChild(i) < N; i = child)
			    {
			      child = LeftChild(i);
			      if(child != N-1 && GT(A[child+1], A[child]))
			        child++;
			      if(LT(tmp, A[child]))
				A[i] = A[child];
			      else
				break;
			    }
			    A[i] = tmp;
			  }

			/// <summary>
			/// Builds a max-heap, then swaps the largest element to the end and re-heaps the
			/// shrinking prefix.
			/// </summary>
			public static void sort(int[] A, int N)
			  {
			    int i;

			    // Build Heap
			    for(i = N/2; i >= 0; i--)
			      PERCDOWN(A, i, N);

			    // DeleteMax
			    for(i = N-1; i > 0; i--)
			    {
			      int t;
				t = A[0];
				A[0] = A[i];
				A[i] = t;
				PERCDOWN(A, 0, i);
			    }
			  }
		}

		/// <summary>
		/// Expects sorted input, because only neighbouring equal values are merged. The first pass
		/// counts distinct values and the second copies them, so [1,2,2,5] becomes [1,2,5].
		/// </summary>
		private void RemoveIdentity(ref int[] arr)
		{
			int arr_len = arr.Length;
			if (arr_len == 0)
				return;

			int[] temp;
			int count = 1;
			for (int i = 1; i < arr_len; ++i)
			{
				if (arr[i - 1] != arr[i])
					count++;
			}
			temp = new int[count];
			temp[0] = arr[0];
			count = 1;
			for (int i = 1; i < arr_len; ++i)
			{
				if (arr[i - 1] != arr[i])
				{
					temp[count] = arr[i];
					count++;
				}
			}
			arr = temp;
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			if ((m_strFileName != "") && (m_strToOutput != ""))
			{
				string strPages = txtSelectedPage.Text;
				int[] pages = GetPagesArray(strPages, m_PagesCount);
				RemoveIdentity(ref pages);
				if (pages.Length == 0)
					return;

				int pdf_new;

				XCPro35_Defs.PXCp_Init(out pdf_new, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode);
				XCPro35_Defs.PXCp_CopyPageRange[] copy_range = new XCPro35_Defs.PXCp_CopyPageRange[pages.Length];
				// Page numbers typed by the user start at 1, so each one is lowered by 1. Each
				// entry copies one page, in ascending order.
				for (int i = 0; i < pages.Length; ++i)
				{
					copy_range[i].StartPage = pages[i] - 1;
					copy_range[i].EndPage = pages[i] - 1;
					copy_range[i].InsertBefore = -1;
				}
				int res = XCPro35_Defs.PXCp_InsertPagesTo(m_pdf, pdf_new, copy_range, pages.Length, 0);
				if (PXCp_Error.IS_DS_SUCCESSFUL(res))
					res = XCPro35_Defs.PXCp_WriteDocumentW(pdf_new, m_strToOutput, 
						XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0);
				// The new document is released whether or not the copy and write succeeded.
				XCPro35_Defs.PXCp_Delete(pdf_new);
				// A failure is shown, and the dialog stays open with the document loaded.
				if (PXCp_Error.IS_DS_FAILED(res))
				{
					System.Windows.Forms.MessageBox.Show(PXCp_Error.ShowDSErrorString(res), "PDF Toolbox", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop);
					return;
				}

				// The handle is released and zeroed here, so frmExtractPages_Closing does not
				// release it a second time.
				XCPro35_Defs.PXCp_Delete(m_pdf);
				m_pdf = 0;
				DialogResult = DialogResult.OK;
				Close();
			}
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// Releases the source document when the dialog closes through Cancel or the window frame.
		/// </summary>
		private void frmExtractPages_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			if (m_pdf != 0)
			{
				XCPro35_Defs.PXCp_Delete(m_pdf);
				m_pdf = 0;
			}
		}

	}
}
