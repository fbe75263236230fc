// Pointers are computed in 64 bits and handed to gdi32 as IntPtr, and the page buffer is freed once
// however often the form is disposed.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using TALNONEX;

namespace ScanerDemo
{
	public class frmChild : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.SaveFileDialog saveDlg;
		internal System.Windows.Forms.PictureBox pictureBox;

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components = null;

		public frmChild()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
			if (m_BitmapData != IntPtr.Zero)
			{
				Marshal.FreeHGlobal(m_BitmapData);
				m_BitmapData = IntPtr.Zero;
			}
		}

		private void InitializeComponent()
		{
			this.saveDlg = new System.Windows.Forms.SaveFileDialog();
			this.pictureBox = new System.Windows.Forms.PictureBox();
			this.SuspendLayout();
			//
			//pictureBox
			//
			this.pictureBox.BackColor = System.Drawing.SystemColors.Window;
			this.pictureBox.Location = new System.Drawing.Point(0, 3);
			this.pictureBox.Name = "pictureBox";
			this.pictureBox.Size = new System.Drawing.Size(440, 248);
			this.pictureBox.TabIndex = 1;
			this.pictureBox.TabStop = false;
			//
			//frmChild
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.AutoScroll = true;
			this.ClientSize = new System.Drawing.Size(440, 254);
			this.Controls.Add(this.pictureBox);
			this.Name = "frmChild";
			this.Text = "Image";
			this.Load += new System.EventHandler(this.frmChild_Load);
			this.ResumeLayout(false);
		}

		#region Api Bitmap handling/saving

		/// <summary>
		/// Pack 1 keeps the layout at the 40 bytes of a Win32 BITMAPINFOHEADER. Marshal.SizeOf of this
		/// structure locates the palette and the pixel bits.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1)]
		private struct BITMAPINFOHEADER
		{
			public int biSize;
			public int biWidth;
			public int biHeight;
			public short biPlanes;
			public short biBitCount;
			public int biCompression;
			public int biSizeImage;
			public int biXPelsPerMeter;
			public int biYPelsPerMeter;
			public int biClrUsed;
			public int biClrImportant;
		}
		const int BI_BITFIELDS = 3;
		const int BI_RLE8 = 1;
		const int BI_RLE4 = 2;

		private int m_UserData;
		private Bitmap m_Bitmap;
		private int m_DataSize;
		private IntPtr m_BitmapData;

		/// <summary>
		/// pData must hold a packed DIB of DataSize bytes: the header, then the palette or masks, then
		/// the pixel bits. Any failure is reported and leaves m_Bitmap as null.
		/// </summary>
		public void Initialize(int userdata, IntPtr pData, int DataSize)
		{
			m_UserData = userdata;

			BITMAPINFOHEADER bmih;
			PixelFormat format;
			int height;
			int ppalsize = 0;
			IntPtr ppal;
			IntPtr scan0;
			int width, stride;

			try
			{
				m_DataSize = DataSize;
				byte[] arr = new byte[DataSize + 1];
				//Create image from Bitmap memory
				m_BitmapData = Marshal.AllocHGlobal(DataSize);
				// The data is copied into a buffer this form owns. The Bitmap built below reads its
				// pixels from scan0 inside this buffer, so the buffer must outlive m_Bitmap. It is
				// freed only in Dispose.
				Marshal.Copy(pData, arr, 0, DataSize);
				Marshal.Copy(arr, 0, m_BitmapData, DataSize);
				//Get image info from Bitmap data
				GetBitmapInfo(m_BitmapData, m_DataSize, out width, out height, out format, out ppal, out ppalsize, out stride, out scan0, out bmih);

				// The Bitmap wraps the copied memory in place rather than decoding it.
				m_Bitmap = new Bitmap(width, height, stride, format, scan0);
				// An indexed bitmap takes its colours from the DIB's palette (4-byte blue, green, red,
				// reserved entries), not from the default palette of its format.
				if ((format & PixelFormat.Indexed) != 0)
				{
					ColorPalette pal = m_Bitmap.Palette;
					for (int i = 0; i < ppalsize / 4; i++)
						pal.Entries[i] = Color.FromArgb(Marshal.ReadByte(ppal, i * 4 + 2), Marshal.ReadByte(ppal, i * 4 + 1), Marshal.ReadByte(ppal, i * 4));
					m_Bitmap.Palette = pal;
				}
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		//Draw this image within its picturebox and set the width/height of the object to its exact size
		public void DrawImage()
		{
			try
			{
				// Nothing is drawn when Initialize failed or was never called.
				if (m_Bitmap == null)
					return;
				pictureBox.Image = m_Bitmap;
				// The picture box takes the full image size, and the form's AutoScroll lets a larger
				// image scroll.
				pictureBox.Size = new Size(m_Bitmap.Size.Width, m_Bitmap.Size.Height);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		/// <summary>
		/// Reads the header at pData and works out the GDI+ format, the palette size in bytes, the
		/// stride and the first scan line.
		/// </summary>
		private void GetBitmapInfo(IntPtr pData, int DataSize, out int width, out int height, out PixelFormat format, out IntPtr pPal, out int PalSize, out int stride, out IntPtr scan0, out BITMAPINFOHEADER bmih)
		{
			bmih = (BITMAPINFOHEADER)Marshal.PtrToStructure(pData, typeof(BITMAPINFOHEADER));
			width = bmih.biWidth;
			height = bmih.biHeight;

			format = 0;
			PalSize = 0;

			// Other bit counts leave format as 0.
			switch (bmih.biBitCount)
			{
				case 1:
					format = PixelFormat.Format1bppIndexed;
					PalSize = 2;
					break;
				case 4:
					format = PixelFormat.Format4bppIndexed;
					// A biClrUsed of zero means the full palette for the bit depth.
					PalSize = bmih.biClrUsed != 0 ? bmih.biClrUsed : 16;
					break;
				case 8:
					format = PixelFormat.Format8bppIndexed;
					PalSize = bmih.biClrUsed != 0 ? bmih.biClrUsed : 256;
					break;
				case 16:
					format = PixelFormat.Format16bppRgb555;
					break;
				case 24:
					format = PixelFormat.Format24bppRgb;
					break;
				case 32:
					format = PixelFormat.Format32bppRgb;
					break;
			}

			if (bmih.biBitCount >= 16)
			{
				if (bmih.biCompression == BI_BITFIELDS)
					// With BI_BITFIELDS, three 4-byte colour masks follow the header in place of a
					// palette.
					PalSize = 3;
				else if (bmih.biClrUsed != 0)
					PalSize = bmih.biClrUsed;
			}

			// Each palette entry or mask takes 4 bytes, so 256 entries take 1024 bytes.
			PalSize *= 4; // 4 bytes
			pPal = new IntPtr(pData.ToInt64() + Marshal.SizeOf(bmih));
			// Rows are padded to a 4-byte boundary. For example, 100 pixels at 24 bpp gives (2400 +
			// 31) / 32 = 75 dwords, so the stride is 300 bytes.
			stride = ((width * bmih.biBitCount + 31) / 32) * 4;

			if (height > 0) //if bottom-up
			{
				// For a bottom-up image, scan0 points at the last row in memory, which is the top row
				// of the picture. The negative stride then walks upward.
				scan0 = new IntPtr(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize + (long)stride * (height - 1));
				stride = -stride;
			}
			else               //if top-down
			{
				scan0 = new IntPtr(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize);
				// A negative height marks a top-down DIB. GDI+ needs the positive row count.
				height = -height;
			}
		}

		/// <summary>
		/// A set high bit, meaning a negative result code, marks a failure.
		/// </summary>
		public static bool IS_DS_SUCCESSFUL(int x)
		{
			return (x & 0x80000000) == 0;
		}
		public static bool IS_DS_FAILED(int x)
		{
			return !((x & 0x80000000) == 0);
		}

		[DllImport("user32")] public static extern int GetDC(int hWnd);
		[DllImport("user32")] public static extern int ReleaseDC(int hWnd, int hDC);

		[DllImport("gdi32")] public static extern int DeleteDC(int hdc);
		[DllImport("gdi32")] public static extern int CreateCompatibleDC(int hdc);

		[DllImport("gdi32")] public static extern int CreateDIBitmap(int hdc, IntPtr lpbmih, int fdwInit, IntPtr lpbInit, IntPtr lpbmi, int fuUsage);
		[DllImport("gdi32")] public static extern int SelectObject(int hdc, int obj);

		private void frmChild_Load(object sender, System.EventArgs e)
		{
			// Initialize must run before the form loads, or the window stays blank.
			DrawImage();
		}

		/// <summary>
		/// Converts inches to PDF points at 72 per inch. For example, 8.5 gives 612.
		/// </summary>
		private double I2L(double x)
		{
			return (x * 72);
		}

		//Set the document information and compression, then create a new GDI bitmap from this form's
		//Bitmap memory data, add it to a new page of the PDF and write the document to file.
		public bool SaveToFile()
		{
			string filename = "";
			// Blocks saving before Initialize has filled the buffer.
			if (m_DataSize == 0 || m_BitmapData == IntPtr.Zero)
			{
				Common.ErrorBox(this, "There is no data to save!");
				return false;
			}

			saveDlg.Filter = "PDF Files (*.pdf)|*.pdf";
			if (DialogResult.OK == saveDlg.ShowDialog(this))
			{
				BITMAPINFOHEADER bmih;
				int hdcImage, hdc, hbmimage;
				PixelFormat format;
				double PageWidth;
				double PageHeight;
				int height;
				int ppalsize, stride;
				IntPtr ppal, scan0;
				int hOldObject, nPage, nImgIdx;
				int width;

				filename = saveDlg.FileName;
				int errcode = 0;

				//Create a new document with no protection!

				int pdf = 0;
				errcode = (int)TALNONEX_Funcs.PXC_NewDocument(out pdf, "Key", "Code");
				// A failure code and a zero handle are both treated as failure.
				if (IS_DS_FAILED(errcode) || pdf == 0)
				{
					Common.ErrorBox(this, "Can't create pdf object!");
					return false;
				}
				//Set some info about the doc.
				TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Author, "Northwind Imaging");
				TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Title, "PDF-XChange 3.0 Examples");
				TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Creator, "PDF-XChange 3.0");
				TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Keywords, "PDF-XChange; Examples; 3.0; VB .NET");

				//Define the compression levels etc - note: important to set compression as usefully as possible. See PXC_SetCompression in SDK.
				TALNONEX_Funcs.PXC_SetCompression(pdf, false, false, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, 75, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto);

				//Obtain the dimensional information
				GetBitmapInfo(m_BitmapData, m_DataSize, out width, out height, out format, out ppal, out ppalsize, out stride, out scan0, out bmih);

				//Create the page for our image.
				// A US Letter page of 612 x 792 points.
				errcode = TALNONEX_Funcs.PXC_AddPage(pdf, I2L(8.5), I2L(11), out nPage);
				if (IS_DS_FAILED(errcode))
				{
					Common.ErrorBox(this, "Can't create page object!");
					return (false);
				}
				//Create a new Bitmap to add to this new document!
				//Get a device context
				hdc = GetDC(pictureBox.Handle.ToInt32());
				//create GDI image context
				hdcImage = CreateCompatibleDC(hdc);
				//create DDB image
				hbmimage = CreateDIBitmap(hdc, m_BitmapData, 4, new IntPtr(m_BitmapData.ToInt64() + bmih.biSize + ppalsize), m_BitmapData, 0);
				//select and add image into dc
				hOldObject = SelectObject(hdcImage, hbmimage);
				//Add image to the page into document scope
				errcode = TALNONEX_Funcs.PXC_AddImageFromHBITMAP(pdf, new IntPtr(hbmimage), ppal, out nImgIdx);

				//Error checking in case we haven't passed a valid Bitmap object!
				//Once successful, release the initial created image and destroy the device context.
				if (IS_DS_FAILED(errcode))
				{
					//Release DC before exit on error
					SelectObject(hdcImage, hOldObject);
					// The DC is deleted only after its original object has been selected back.
					DeleteDC(hdcImage);
					ReleaseDC(this.pictureBox.Handle.ToInt32(), hdc);

					Common.ErrorBox(this, "Can't add image!");
					return (false);
				}
				errcode = TALNONEX_Funcs.PXC_GetImageDimension(pdf, nImgIdx, out PageWidth, out PageHeight);
				//Insert image to page and write document to a file
				errcode = TALNONEX_Funcs.PXC_PlaceImage(nPage, nImgIdx, 0, PageHeight, PageWidth, PageHeight);
				//So we can see the image in a viewer - next line!
				errcode = TALNONEX_Funcs.PXC_WriteDocumentA(pdf, filename);
				//Release dc
				SelectObject(hdcImage, hOldObject);
				DeleteDC(hdcImage);
				ReleaseDC(this.pictureBox.Handle.ToInt32(), hdc);
				TALNONEX_Funcs.PXC_ReleaseDocument(pdf);
				// errcode still holds the result of writing the file.
				if (IS_DS_FAILED(errcode))
				{
					Common.ErrorBox(this, "Can't write pdf file!");
					return false;
				}
				return true;
			}

			// A cancelled dialog returns false without a message.
			return false;
		}
		#endregion
	}
}
