/*
 * Static helpers shared by the demo pages: Win32 folder-browser imports, redirecting to the main
 * page, writing to a status label, preparing the tmp folder under the application root, saving
 * uploaded PDFs into it and releasing native document handles. Pages call CreateTempDir before
 * saving uploads. They use DownloadFileToDir to place each upload at tmp/<name>.pdf, and UninitPDF
 * or PXCp_Delete to free handles they opened.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Web.UI.WebControls;
using System.IO;
using System.Web;
using System.Drawing;
using System.Web.UI;

namespace XCPro35Demo_aspnet
{
	/// <summary>
	/// This class contains common methods used by the other classes
	/// </summary>
	public class common
	{
		/// <summary>
		/// Sequential layout with 1-byte packing, so fields are marshalled in declaration order
		/// with no padding.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack=1, CharSet=CharSet.Auto)]
		public struct BROWSEINFO
		{
			public uint hwndOwner;
			public uint pidlRoot;
			[MarshalAs(UnmanagedType.LPStr)]
			public string pszDisplayName;
			[MarshalAs(UnmanagedType.LPStr)]
			public string lpszTitle;
			public uint ulFlags;
			public uint lpfn;
			public uint lParam;
			public int iImage;
		}

		[DllImport("shell32", EntryPoint="SHBrowseForFolder")]
		public static extern int SHBrowseForFolder(ref BROWSEINFO lpbi);

		[DllImport("shell32", EntryPoint="SHGetPathFromIDList")]
		public static extern int SHGetPathFromIDList(int pidl, StringBuilder pszPath);

		public static void GoToMainPage(Page thePage)
		{
			thePage.Response.Redirect("frmMain.aspx");
		}

		public static string GetSeparatedString(string str)
		{
			string result = str;
			int len = str.Length;
			// first is the length of the leading group, len mod 3. For "1234567", first is 1 and
			// spaces go in at positions 1 and then 5, because pos is bumped past each inserted
			// space; the result is "1 234 567". For "123", position 0 is skipped, so no space is
			// added.
			int first = len - len / 3 * 3;
			for(int pos = first; pos < len; pos += 3)
			{
				if(pos > 0)
				{
					result = result.Insert(pos, " ");
					pos++;
				}
			}
			return result;
		}

		public static int GetFileSize(string filename)
		{
			FileInfo fi = new FileInfo(filename);
			return (int)fi.Length;
		}

		public static void StringToShortArr(string text, short[] arr)
		{
			// arr must hold at least text.Length items; no terminating zero is written, and each
			// UTF-16 code unit is stored as is.
			for(int i = 0; i < text.Length; i++)
			{
				arr[i] = (short)text[i];
			}
		}

		public static void DisplayRes(bool bError, string text, Label lblStatus)
		{
			if (bError == true)
				lblStatus.ForeColor = Color.Red;
			else
				lblStatus.ForeColor = Color.Black;
			lblStatus.Text = "Result: " + text;
		}

		public static void CreateTempDir(string tempDir, Label lblStatus)
		{
			try
			{
				// An existing folder is emptied of its files, with subfolders left in place, and
				// then kept; a missing folder is created.
				if(Directory.Exists(tempDir))
				{
					string[] files = Directory.GetFiles(tempDir);
					foreach(string file in files)
					{
						File.Delete(file);
					}
					return;
				}
				Directory.CreateDirectory(tempDir);
			}
			catch(Exception ex)
			{
				// Errors are shown only when a label is given; frmMain passes null.
				if(lblStatus != null)
					DisplayRes(true, ex.Message, lblStatus);
			}
		}

		public static void CreateTempDir(HttpRequest Request, Label lblStatus)
		{
			string tempDir = Request.MapPath(Request.ApplicationPath + "/tmp");
			CreateTempDir(tempDir, lblStatus);
		}

		public static string GetResultPDFName(HttpRequest Request)
		{
			return Request.MapPath(Request.ApplicationPath + "/tmp/Result.pdf");
		}

		public static string DownloadFileToDir(Page page, string fileName, HttpPostedFile postedFile, Label lblStatus)
		{
			return DownloadFileToDir(page, fileName, postedFile, lblStatus, "application/pdf", true);
		}

		public static string DownloadFileToDir(Page page, string fileName, HttpPostedFile postedFile, Label lblStatus, string contentType, bool bLookAtContentType)
		{
			string path = null;
			try
			{
				// With the check on, an upload whose browser-reported type differs from
				// contentType is rejected and null is returned, as on a save error; callers treat
				// null as failure.
				if(bLookAtContentType && postedFile.ContentType != contentType)
				{
					DisplayRes(true, "The file \"" + postedFile.FileName + "\" is not a valid pdf file", lblStatus);
					return path;
				}
				// The name comes from the caller (the input control's ID on these pages), so each
				// control writes its own file and a repeat from the same control overwrites it.
				path = page.MapPath(page.Request.ApplicationPath + "/tmp/" + fileName + ".pdf");
				postedFile.SaveAs(path);
			}
			catch(Exception ex)
			{
				DisplayRes(true, ex.Message, lblStatus);
			}
			return path;
		}

		public static void UninitPDF(ref int pdf)
		{
			// Taking pdf by ref lets the caller's own variable be zeroed, so a second call does
			// nothing.
			if(pdf != 0)
			{
				XCPro35_Defs.PXCp_Delete(pdf);
				pdf = 0;
			}
		}
	}
}
