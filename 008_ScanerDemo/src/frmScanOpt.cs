/*
 * Shows a scanner's capability values in a dialog and sends single settings back through the
 * TwainHelper passed to the constructor. After construction, Initialize runs every loader, and
 * each loader asks the helper for one capability and fills only its own controls, so one failing
 * read leaves the others intact. Flag-valued capabilities go through shared tables: FillCombo
 * turns a supported mask into combo items, and FindBits maps the chosen item's name back to its
 * flag. Each "Set this" or "Apply all" button parses its controls and calls one helper setter,
 * reporting any parse or helper error through Common.ErrorBox, while "Reload all" reruns every
 * loader.
 */
using System;
using System.Windows.Forms;

namespace ScanerDemo
{
	/// <summary>
	/// The dialog keeps no scan settings of its own; every value shown is read from m_helper and
	/// every change is sent to it.
	/// </summary>
	public class frmScanOpt : System.Windows.Forms.Form
	{
		public frmScanOpt(TwainHelper theHelper)
		{
			// The helper is stored before InitializeComponent, and every load and set call goes
			// through it.
			m_helper = theHelper;
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components = null;

		internal System.Windows.Forms.Button btnCancel;
		internal System.Windows.Forms.Button btnOK;
		internal System.Windows.Forms.GroupBox grpMultyScan;
		internal System.Windows.Forms.Button btnSetMulty;
		internal System.Windows.Forms.TextBox txtImgCount;
		internal System.Windows.Forms.CheckBox chkFeeder;
		internal System.Windows.Forms.TextBox txtHasFeeder;
		internal System.Windows.Forms.Label label17;
		internal System.Windows.Forms.Label label15;
		internal System.Windows.Forms.GroupBox grpImgLayout;
		internal System.Windows.Forms.Button btnSetImgLayout;
		internal System.Windows.Forms.TextBox txtBottom;
		internal System.Windows.Forms.TextBox txtRight;
		internal System.Windows.Forms.TextBox txtTop;
		internal System.Windows.Forms.TextBox txtLeft;
		internal System.Windows.Forms.Label label14;
		internal System.Windows.Forms.Label label13;
		internal System.Windows.Forms.Label label12;
		internal System.Windows.Forms.Label label11;
		internal System.Windows.Forms.GroupBox grpPixType;
		internal System.Windows.Forms.Button btnSetBitDepth;
		internal System.Windows.Forms.ComboBox cmbBitDepth;
		internal System.Windows.Forms.Label label10;
		internal System.Windows.Forms.Button btnSetPixType;
		internal System.Windows.Forms.ComboBox cmbPixType;
		internal System.Windows.Forms.Label label9;
		internal System.Windows.Forms.GroupBox grpXYRes;
		internal System.Windows.Forms.Button btnSetYRes;
		internal System.Windows.Forms.Button btnSetXRes;
		internal System.Windows.Forms.TextBox txtYRes;
		internal System.Windows.Forms.TextBox txtXRes;
		internal System.Windows.Forms.Label label8;
		internal System.Windows.Forms.Label label7;
		internal System.Windows.Forms.GroupBox grpReadonly;
		internal System.Windows.Forms.TextBox txtYOpticalRes;
		internal System.Windows.Forms.TextBox txtXOpticalRes;
		internal System.Windows.Forms.TextBox txtMaxHeight;
		internal System.Windows.Forms.TextBox txtMaxWidth;
		internal System.Windows.Forms.Label label6;
		internal System.Windows.Forms.Label label5;
		internal System.Windows.Forms.Label label4;
		internal System.Windows.Forms.Label label3;
		internal System.Windows.Forms.ComboBox cmbUnits;
		internal System.Windows.Forms.Label label2;
		internal System.Windows.Forms.Label label1;

		private void InitializeComponent()
		{
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnOK = new System.Windows.Forms.Button();
			this.grpMultyScan = new System.Windows.Forms.GroupBox();
			this.btnSetMulty = new System.Windows.Forms.Button();
			this.txtImgCount = new System.Windows.Forms.TextBox();
			this.chkFeeder = new System.Windows.Forms.CheckBox();
			this.txtHasFeeder = new System.Windows.Forms.TextBox();
			this.label17 = new System.Windows.Forms.Label();
			this.label15 = new System.Windows.Forms.Label();
			this.grpImgLayout = new System.Windows.Forms.GroupBox();
			this.btnSetImgLayout = new System.Windows.Forms.Button();
			this.txtBottom = new System.Windows.Forms.TextBox();
			this.txtRight = new System.Windows.Forms.TextBox();
			this.txtTop = new System.Windows.Forms.TextBox();
			this.txtLeft = new System.Windows.Forms.TextBox();
			this.label14 = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.label12 = new System.Windows.Forms.Label();
			this.label11 = new System.Windows.Forms.Label();
			this.grpPixType = new System.Windows.Forms.GroupBox();
			this.btnSetBitDepth = new System.Windows.Forms.Button();
			this.cmbBitDepth = new System.Windows.Forms.ComboBox();
			this.label10 = new System.Windows.Forms.Label();
			this.btnSetPixType = new System.Windows.Forms.Button();
			this.cmbPixType = new System.Windows.Forms.ComboBox();
			this.label9 = new System.Windows.Forms.Label();
			this.grpXYRes = new System.Windows.Forms.GroupBox();
			this.btnSetYRes = new System.Windows.Forms.Button();
			this.btnSetXRes = new System.Windows.Forms.Button();
			this.txtYRes = new System.Windows.Forms.TextBox();
			this.txtXRes = new System.Windows.Forms.TextBox();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.grpReadonly = new System.Windows.Forms.GroupBox();
			this.txtYOpticalRes = new System.Windows.Forms.TextBox();
			this.txtXOpticalRes = new System.Windows.Forms.TextBox();
			this.txtMaxHeight = new System.Windows.Forms.TextBox();
			this.txtMaxWidth = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.cmbUnits = new System.Windows.Forms.ComboBox();
			this.label2 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.grpMultyScan.SuspendLayout();
			this.grpImgLayout.SuspendLayout();
			this.grpPixType.SuspendLayout();
			this.grpXYRes.SuspendLayout();
			this.grpReadonly.SuspendLayout();
			this.SuspendLayout();
			//
			//btnCancel
			//
			this.btnCancel.Location = new System.Drawing.Point(516, 287);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.TabIndex = 19;
			this.btnCancel.Text = "OK";
			//
			//btnOK
			//
			this.btnOK.Location = new System.Drawing.Point(431, 287);
			this.btnOK.Name = "btnOK";
			this.btnOK.TabIndex = 18;
			this.btnOK.Text = "Reload all";
			//
			//grpMultyScan
			//
			this.grpMultyScan.Controls.Add(this.btnSetMulty);
			this.grpMultyScan.Controls.Add(this.txtImgCount);
			this.grpMultyScan.Controls.Add(this.chkFeeder);
			this.grpMultyScan.Controls.Add(this.txtHasFeeder);
			this.grpMultyScan.Controls.Add(this.label17);
			this.grpMultyScan.Controls.Add(this.label15);
			this.grpMultyScan.Location = new System.Drawing.Point(431, 143);
			this.grpMultyScan.Name = "grpMultyScan";
			this.grpMultyScan.Size = new System.Drawing.Size(160, 128);
			this.grpMultyScan.TabIndex = 17;
			this.grpMultyScan.TabStop = false;
			this.grpMultyScan.Text = "Multy page scan";
			//
			//btnSetMulty
			//
			this.btnSetMulty.Location = new System.Drawing.Point(72, 100);
			this.btnSetMulty.Name = "btnSetMulty";
			this.btnSetMulty.Size = new System.Drawing.Size(64, 21);
			this.btnSetMulty.TabIndex = 10;
			this.btnSetMulty.Text = "Apply all";
			//
			//txtImgCount
			//
			this.txtImgCount.Location = new System.Drawing.Point(88, 72);
			this.txtImgCount.Name = "txtImgCount";
			this.txtImgCount.Size = new System.Drawing.Size(48, 20);
			this.txtImgCount.TabIndex = 5;
			this.txtImgCount.Text = "";
			//
			//chkFeeder
			//
			this.chkFeeder.CheckAlign = System.Drawing.ContentAlignment.TopRight;
			this.chkFeeder.Location = new System.Drawing.Point(8, 48);
			this.chkFeeder.Name = "chkFeeder";
			this.chkFeeder.Size = new System.Drawing.Size(96, 16);
			this.chkFeeder.TabIndex = 4;
			this.chkFeeder.Text = "Select feeder?";
			this.chkFeeder.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			//
			//txtHasFeeder
			//
			this.txtHasFeeder.Location = new System.Drawing.Point(88, 24);
			this.txtHasFeeder.Name = "txtHasFeeder";
			this.txtHasFeeder.Size = new System.Drawing.Size(48, 20);
			this.txtHasFeeder.TabIndex = 3;
			this.txtHasFeeder.Text = "";
			//
			//label17
			//
			this.label17.Location = new System.Drawing.Point(8, 72);
			this.label17.Name = "label17";
			this.label17.Size = new System.Drawing.Size(80, 16);
			this.label17.TabIndex = 2;
			this.label17.Text = "Images count:";
			//
			//label15
			//
			this.label15.Location = new System.Drawing.Point(8, 24);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(72, 16);
			this.label15.TabIndex = 0;
			this.label15.Text = "Has feeder?";
			//
			//grpImgLayout
			//
			this.grpImgLayout.Controls.Add(this.btnSetImgLayout);
			this.grpImgLayout.Controls.Add(this.txtBottom);
			this.grpImgLayout.Controls.Add(this.txtRight);
			this.grpImgLayout.Controls.Add(this.txtTop);
			this.grpImgLayout.Controls.Add(this.txtLeft);
			this.grpImgLayout.Controls.Add(this.label14);
			this.grpImgLayout.Controls.Add(this.label13);
			this.grpImgLayout.Controls.Add(this.label12);
			this.grpImgLayout.Controls.Add(this.label11);
			this.grpImgLayout.Location = new System.Drawing.Point(199, 143);
			this.grpImgLayout.Name = "grpImgLayout";
			this.grpImgLayout.Size = new System.Drawing.Size(224, 128);
			this.grpImgLayout.TabIndex = 16;
			this.grpImgLayout.TabStop = false;
			this.grpImgLayout.Text = "Image layout";
			//
			//btnSetImgLayout
			//
			this.btnSetImgLayout.Location = new System.Drawing.Point(144, 88);
			this.btnSetImgLayout.Name = "btnSetImgLayout";
			this.btnSetImgLayout.Size = new System.Drawing.Size(64, 24);
			this.btnSetImgLayout.TabIndex = 9;
			this.btnSetImgLayout.Text = "Apply all";
			//
			//txtBottom
			//
			this.txtBottom.Location = new System.Drawing.Point(160, 56);
			this.txtBottom.Name = "txtBottom";
			this.txtBottom.Size = new System.Drawing.Size(48, 20);
			this.txtBottom.TabIndex = 7;
			this.txtBottom.Text = "";
			//
			//txtRight
			//
			this.txtRight.Location = new System.Drawing.Point(48, 56);
			this.txtRight.Name = "txtRight";
			this.txtRight.Size = new System.Drawing.Size(48, 20);
			this.txtRight.TabIndex = 6;
			this.txtRight.Text = "";
			//
			//txtTop
			//
			this.txtTop.Location = new System.Drawing.Point(160, 24);
			this.txtTop.Name = "txtTop";
			this.txtTop.Size = new System.Drawing.Size(48, 20);
			this.txtTop.TabIndex = 5;
			this.txtTop.Text = "";
			//
			//txtLeft
			//
			this.txtLeft.Location = new System.Drawing.Point(48, 24);
			this.txtLeft.Name = "txtLeft";
			this.txtLeft.Size = new System.Drawing.Size(48, 20);
			this.txtLeft.TabIndex = 4;
			this.txtLeft.Text = "";
			//
			//label14
			//
			this.label14.Location = new System.Drawing.Point(104, 56);
			this.label14.Name = "label14";
			this.label14.Size = new System.Drawing.Size(48, 16);
			this.label14.TabIndex = 3;
			this.label14.Text = "Bottom:";
			//
			//label13
			//
			this.label13.Location = new System.Drawing.Point(8, 56);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(48, 16);
			this.label13.TabIndex = 2;
			this.label13.Text = "Right:";
			//
			//label12
			//
			this.label12.Location = new System.Drawing.Point(112, 24);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(48, 16);
			this.label12.TabIndex = 1;
			this.label12.Text = "Top:";
			//
			//label11
			//
			this.label11.Location = new System.Drawing.Point(8, 24);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(48, 16);
			this.label11.TabIndex = 0;
			this.label11.Text = "Left:";
			//
			//grpPixType
			//
			this.grpPixType.Controls.Add(this.btnSetBitDepth);
			this.grpPixType.Controls.Add(this.cmbBitDepth);
			this.grpPixType.Controls.Add(this.label10);
			this.grpPixType.Controls.Add(this.btnSetPixType);
			this.grpPixType.Controls.Add(this.cmbPixType);
			this.grpPixType.Controls.Add(this.label9);
			this.grpPixType.Location = new System.Drawing.Point(359, 39);
			this.grpPixType.Name = "grpPixType";
			this.grpPixType.Size = new System.Drawing.Size(232, 88);
			this.grpPixType.TabIndex = 15;
			this.grpPixType.TabStop = false;
			this.grpPixType.Text = "Pixels type";
			//
			//btnSetBitDepth
			//
			this.btnSetBitDepth.Location = new System.Drawing.Point(160, 48);
			this.btnSetBitDepth.Name = "btnSetBitDepth";
			this.btnSetBitDepth.Size = new System.Drawing.Size(64, 21);
			this.btnSetBitDepth.TabIndex = 8;
			this.btnSetBitDepth.Text = "Set this";
			//
			//cmbBitDepth
			//
			this.cmbBitDepth.Location = new System.Drawing.Point(72, 48);
			this.cmbBitDepth.Name = "cmbBitDepth";
			this.cmbBitDepth.Size = new System.Drawing.Size(88, 21);
			this.cmbBitDepth.TabIndex = 7;
			//
			//label10
			//
			this.label10.Location = new System.Drawing.Point(8, 48);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(64, 16);
			this.label10.TabIndex = 6;
			this.label10.Text = "Bits depth:";
			//
			//btnSetPixType
			//
			this.btnSetPixType.Location = new System.Drawing.Point(160, 24);
			this.btnSetPixType.Name = "btnSetPixType";
			this.btnSetPixType.Size = new System.Drawing.Size(64, 21);
			this.btnSetPixType.TabIndex = 5;
			this.btnSetPixType.Text = "Set this";
			//
			//cmbPixType
			//
			this.cmbPixType.Location = new System.Drawing.Point(72, 24);
			this.cmbPixType.Name = "cmbPixType";
			this.cmbPixType.Size = new System.Drawing.Size(88, 21);
			this.cmbPixType.TabIndex = 1;
			//
			//label9
			//
			this.label9.Location = new System.Drawing.Point(8, 24);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(64, 16);
			this.label9.TabIndex = 0;
			this.label9.Text = "Pixel type:";
			//
			//grpXYRes
			//
			this.grpXYRes.Controls.Add(this.btnSetYRes);
			this.grpXYRes.Controls.Add(this.btnSetXRes);
			this.grpXYRes.Controls.Add(this.txtYRes);
			this.grpXYRes.Controls.Add(this.txtXRes);
			this.grpXYRes.Controls.Add(this.label8);
			this.grpXYRes.Controls.Add(this.label7);
			this.grpXYRes.Location = new System.Drawing.Point(135, 39);
			this.grpXYRes.Name = "grpXYRes";
			this.grpXYRes.Size = new System.Drawing.Size(216, 88);
			this.grpXYRes.TabIndex = 14;
			this.grpXYRes.TabStop = false;
			this.grpXYRes.Text = "X and Y resolution";
			//
			//btnSetYRes
			//
			this.btnSetYRes.Location = new System.Drawing.Point(136, 48);
			this.btnSetYRes.Name = "btnSetYRes";
			this.btnSetYRes.Size = new System.Drawing.Size(64, 21);
			this.btnSetYRes.TabIndex = 5;
			this.btnSetYRes.Text = "Set this";
			//
			//btnSetXRes
			//
			this.btnSetXRes.Location = new System.Drawing.Point(136, 24);
			this.btnSetXRes.Name = "btnSetXRes";
			this.btnSetXRes.Size = new System.Drawing.Size(64, 21);
			this.btnSetXRes.TabIndex = 4;
			this.btnSetXRes.Text = "Set this";
			//
			//txtYRes
			//
			this.txtYRes.Location = new System.Drawing.Point(88, 48);
			this.txtYRes.Name = "txtYRes";
			this.txtYRes.Size = new System.Drawing.Size(40, 20);
			this.txtYRes.TabIndex = 3;
			this.txtYRes.Text = "";
			//
			//txtXRes
			//
			this.txtXRes.Location = new System.Drawing.Point(88, 24);
			this.txtXRes.Name = "txtXRes";
			this.txtXRes.Size = new System.Drawing.Size(40, 20);
			this.txtXRes.TabIndex = 2;
			this.txtXRes.Text = "";
			//
			//label8
			//
			this.label8.Location = new System.Drawing.Point(8, 48);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(80, 16);
			this.label8.TabIndex = 1;
			this.label8.Text = "Y Resolution:";
			//
			//label7
			//
			this.label7.Location = new System.Drawing.Point(8, 24);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(72, 16);
			this.label7.TabIndex = 0;
			this.label7.Text = "X Resolution:";
			//
			//grpReadonly
			//
			this.grpReadonly.Controls.Add(this.txtYOpticalRes);
			this.grpReadonly.Controls.Add(this.txtXOpticalRes);
			this.grpReadonly.Controls.Add(this.txtMaxHeight);
			this.grpReadonly.Controls.Add(this.txtMaxWidth);
			this.grpReadonly.Controls.Add(this.label6);
			this.grpReadonly.Controls.Add(this.label5);
			this.grpReadonly.Controls.Add(this.label4);
			this.grpReadonly.Controls.Add(this.label3);
			this.grpReadonly.Location = new System.Drawing.Point(7, 143);
			this.grpReadonly.Name = "grpReadonly";
			this.grpReadonly.Size = new System.Drawing.Size(184, 128);
			this.grpReadonly.TabIndex = 13;
			this.grpReadonly.TabStop = false;
			this.grpReadonly.Text = "Read only properties";
			//
			//txtYOpticalRes
			//
			this.txtYOpticalRes.Location = new System.Drawing.Point(120, 96);
			this.txtYOpticalRes.Name = "txtYOpticalRes";
			this.txtYOpticalRes.Size = new System.Drawing.Size(48, 20);
			this.txtYOpticalRes.TabIndex = 7;
			this.txtYOpticalRes.Text = "";
			//
			//txtXOpticalRes
			//
			this.txtXOpticalRes.Location = new System.Drawing.Point(120, 72);
			this.txtXOpticalRes.Name = "txtXOpticalRes";
			this.txtXOpticalRes.Size = new System.Drawing.Size(48, 20);
			this.txtXOpticalRes.TabIndex = 6;
			this.txtXOpticalRes.Text = "";
			//
			//txtMaxHeight
			//
			this.txtMaxHeight.Location = new System.Drawing.Point(120, 48);
			this.txtMaxHeight.Name = "txtMaxHeight";
			this.txtMaxHeight.Size = new System.Drawing.Size(48, 20);
			this.txtMaxHeight.TabIndex = 5;
			this.txtMaxHeight.Text = "";
			//
			//txtMaxWidth
			//
			this.txtMaxWidth.Location = new System.Drawing.Point(120, 24);
			this.txtMaxWidth.Name = "txtMaxWidth";
			this.txtMaxWidth.Size = new System.Drawing.Size(48, 20);
			this.txtMaxWidth.TabIndex = 4;
			this.txtMaxWidth.Text = "";
			//
			//label6
			//
			this.label6.Location = new System.Drawing.Point(8, 96);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(112, 16);
			this.label6.TabIndex = 3;
			this.label6.Text = "Y Optical Resolution:";
			//
			//label5
			//
			this.label5.Location = new System.Drawing.Point(8, 72);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(112, 16);
			this.label5.TabIndex = 2;
			this.label5.Text = "X Optical Resolution:";
			//
			//label4
			//
			this.label4.Location = new System.Drawing.Point(8, 48);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(96, 16);
			this.label4.TabIndex = 1;
			this.label4.Text = "Maximum height:";
			//
			//label3
			//
			this.label3.Location = new System.Drawing.Point(8, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(88, 16);
			this.label3.TabIndex = 0;
			this.label3.Text = "Maximum width:";
			//
			//cmbUnits
			//
			this.cmbUnits.Location = new System.Drawing.Point(7, 63);
			this.cmbUnits.Name = "cmbUnits";
			this.cmbUnits.Size = new System.Drawing.Size(121, 21);
			this.cmbUnits.TabIndex = 12;
			//
			//label2
			//
			this.label2.Location = new System.Drawing.Point(7, 39);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(104, 16);
			this.label2.TabIndex = 11;
			this.label2.Text = "Measurement units:";
			//
			//label1
			//
			this.label1.Location = new System.Drawing.Point(7, 15);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(304, 16);
			this.label1.TabIndex = 10;
			this.label1.Text = "Obtaine information about scaner settings, and (or) set new settings";
			//
			//frmScanOpt
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(598, 324);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.grpMultyScan);
			this.Controls.Add(this.grpImgLayout);
			this.Controls.Add(this.grpPixType);
			this.Controls.Add(this.grpXYRes);
			this.Controls.Add(this.grpReadonly);
			this.Controls.Add(this.cmbUnits);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "frmScanOpt";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Get/Set options for scanning";
			this.btnSetXRes.Click += new System.EventHandler(this.btnSetXRes_Click);
			this.btnSetYRes.Click += new System.EventHandler(this.btnSetYRes_Click);
			this.btnSetPixType.Click += new System.EventHandler(this.btnSetPixType_Click);
			this.btnSetBitDepth.Click += new System.EventHandler(this.btnSetBitDepth_Click);
			this.btnSetImgLayout.Click += new System.EventHandler(this.btnSetImgLayout_Click);
			this.btnSetMulty.Click += new System.EventHandler(this.btnSetMulty_Click);
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			this.grpMultyScan.ResumeLayout(false);
			this.grpImgLayout.ResumeLayout(false);
			this.grpPixType.ResumeLayout(false);
			this.grpXYRes.ResumeLayout(false);
			this.grpReadonly.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#region Constants

		/// <summary>
		/// Each bits value is a distinct power of two, so the mask test treats them independently.
		/// Array order sets the order of the combo items.
		/// </summary>
		private UnitsInfo[] m_UnitsData = new UnitsInfo[] {new UnitsInfo(Twain_Def.UNITS_INCHES, "Inches"),
															 new UnitsInfo(Twain_Def.UNITS_CENTIMETERS, "Centimeters"),
															 new UnitsInfo(Twain_Def.UNITS_PICAS, "Picas"),
															 new UnitsInfo(Twain_Def.UNITS_POINTS, "Points"),
															 new UnitsInfo(Twain_Def.UNITS_TWIPS, "Twips"),
															 new UnitsInfo(Twain_Def.UNITS_PIXELS, "Pixels")};

		/// <summary>
		/// Entries are filtered against the mask from GetPixelTypeInfo and matched back by name in
		/// btnSetPixType_Click, so each name must be unique within this table.
		/// </summary>
		private UnitsInfo[] m_PixelTypeData = new UnitsInfo[] {new UnitsInfo(Twain_Def.PT_BW, "Black & White"),
																 new UnitsInfo(Twain_Def.PT_GRAY, "Gray"),
																 new UnitsInfo(Twain_Def.PT_RGB, "RGB"),
																 new UnitsInfo(Twain_Def.PT_PALETTE, "Palette")};

		/// <summary>
		/// bits holds a flag, not a bit count: flag 32 is shown as "24 bpp" and 64 as "32 bpp". Keep
		/// these pairs in step with the masks the helper returns.
		/// </summary>
		private UnitsInfo[] m_BppData = new UnitsInfo[] {new UnitsInfo(Twain_Def.BITS_1, "1 bpp"),
														   new UnitsInfo(Twain_Def.BITS_2, "2 bpp"),
														   new UnitsInfo(Twain_Def.BITS_4, "4 bpp"),
														   new UnitsInfo(Twain_Def.BITS_8, "8 bpp"),
														   new UnitsInfo(Twain_Def.BITS_16, "16 bpp"),
														   new UnitsInfo(Twain_Def.BITS_24, "24 bpp"),
														   new UnitsInfo(Twain_Def.BITS_32, "32 bpp")};

		/// <summary>
		/// Text placed in an optical-resolution box when the helper cannot read that value.
		/// </summary>
		private const string NotDefined = "N/D";

		#endregion

		#region Types
		/// <summary>
		/// Pairs one capability flag with its display name. The same type serves units, pixel types and
		/// bit depths.
		/// </summary>
		private struct UnitsInfo
		{
			public int bits;
			public string name;

			public UnitsInfo(int b, string n)
			{
				bits = b;
				name = n;
			}
		}
		#endregion

		#region Attributes
		/// <summary>
		/// Set once by the constructor and used by every loader and click handler; this form does
		/// not dispose it.
		/// </summary>
		private TwainHelper m_helper;
		#endregion

		#region Methods
		public void Initialize()
		{
			// The button captioned "OK" is btnCancel; giving it DialogResult.Cancel lets it close the
			// dialog when shown modally. Initialize must be called after construction, because the
			// constructor loads nothing.
			btnCancel.DialogResult = DialogResult.Cancel;

			LoadAllInformation();
		}

		/// <summary>
		/// Each loader catches its own exceptions, so a capability the source lacks leaves only its own
		/// controls unfilled while the rest still load.
		/// </summary>
		private void LoadAllInformation()
		{
			// All seven loaders run on each call, whether it comes from Initialize or from the
			// Reload all button.
			LoadUnits();
			LoadReadOnly();
			LoadXYResolution();
			LoadImageLayout();
			LoadPixelType();
			LoadBpp();
			LoadMPInfo();
		}

		/// <summary>
		/// Lists each entry of table whose bit is set in supported and preselects the one equal to
		/// value; shared by the units, pixel type and bit depth loaders.
		/// </summary>
		private void FillCombo(ComboBox cmb, UnitsInfo[] table, int supported, int value)
		{
			// -1 means no listed item equals the current value, which leaves the combo with no
			// selection.
			int i = -1;
			foreach (UnitsInfo ui in table)
			{
				// supported is a bit mask and each table entry is one flag, so an entry is listed
				// only when its bit is set. For example, supported = 5 lists Inches and Picas. The
				// current value must equal a flag exactly to be preselected; otherwise i stays -1
				// and nothing is selected.
				if ((supported & ui.bits) == ui.bits)
				{
					// Items appear in table order, whatever the order of the bits in the mask.
					cmb.Items.Add(ui.name);
					if (value == ui.bits)
						i = cmb.Items.Count - 1;
				}
			}
			if (i >= cmb.Items.Count)
				i = 0;
			if (i > -1)
				cmb.SelectedIndex = i;
		}

		private void LoadUnits()
		{
			int value, supported, defValue;
			try
			{
				// FillCombo only appends, so clearing first keeps Reload all from listing each
				// unit twice. If GetUnits then throws, the combo is left empty rather than showing
				// stale units.
				cmbUnits.Items.Clear();
				m_helper.GetUnits(out supported, out value, out defValue);
				FillCombo(cmbUnits, m_UnitsData, supported, value);
			}
			catch (Exception)
			{
			}
		}

		private void LoadReadOnly()
		{
			float value;
			try
			{
				// A failed maximum-size read leaves the box's previous text, which is empty on the
				// first load.
				m_helper.GetMaxWidth(out value);
				txtMaxWidth.Text = value.ToString();
			}
			catch (Exception)
			{
			}
			try
			{
				m_helper.GetMaxHeight(out value);
				txtMaxHeight.Text = value.ToString();
			}
			catch (Exception)
			{
			}
			// Unlike the maximum sizes, a failed optical-resolution read shows "N/D" and disables the
			// box.
			try
			{
				// A failure disables the box, and no path re-enables it, so a later successful
				// Reload all fills in a value but leaves the box disabled.
				m_helper.GetXOpticalRes(out value);
				txtXOpticalRes.Text = value.ToString();
			}
			catch (Exception)
			{
				txtXOpticalRes.Text = NotDefined;
				txtXOpticalRes.Enabled = false;
			}
			try
			{
				m_helper.GetYOpticalRes(out value);
				txtYOpticalRes.Text = value.ToString();
			}
			catch (Exception)
			{
				txtYOpticalRes.Text = NotDefined;
				txtYOpticalRes.Enabled = false;
			}
		}

		private void LoadXYResolution()
		{
			float maxValue, minValue, defValue, curValue;
			try
			{
				// Only the current value is displayed. X and Y are read in separate try blocks, so
				// one axis can load while the other fails and keeps its old text.
				m_helper.GetXResolutionInfo(out minValue, out maxValue, out curValue, out defValue);
				txtXRes.Text = curValue.ToString();
			}
			catch (Exception)
			{
			}
			try
			{
				m_helper.GetYResolutionInfo(out minValue, out maxValue, out curValue, out defValue);
				txtYRes.Text = curValue.ToString();
			}
			catch (Exception)
			{
			}
		}

		private void LoadImageLayout()
		{
			Twain_Def.twFrame fr;
			try
			{
				fr = new Twain_Def.twFrame();
				// The helper fills fr by reference. An exception here comes before any box is
				// written, so all four edges keep their previous text together.
				m_helper.GetImLayout(ref fr);
				txtLeft.Text = fr.Left.ToString();
				txtTop.Text = fr.Top.ToString();
				txtRight.Text = fr.Right.ToString();
				txtBottom.Text = fr.Bottom.ToString();
			}
			catch (Exception)
			{
			}
		}

		private void LoadPixelType()
		{
			int value, supported, defValue;
			try
			{
				// As in LoadUnits, the combo is emptied before the helper call, so a failed read
				// leaves it blank.
				cmbPixType.Items.Clear();
				m_helper.GetPixelTypeInfo(out supported, out value, out defValue);
				FillCombo(cmbPixType, m_PixelTypeData, supported, value);
			}
			catch (Exception)
			{
			}
		}

		private void LoadBpp()
		{
			int value, supported, defValue;
			try
			{
				cmbBitDepth.Items.Clear();
				m_helper.GetBitsDepth(out supported, out value, out defValue);
				FillCombo(cmbBitDepth, m_BppData, supported, value);
			}
			catch (Exception)
			{
			}
		}

		private void LoadMPInfo()
		{
			bool hasFeeder;
			try
			{
				// The defaults are set before HasFeeder is called, so they show even if the call
				// throws. The group is disabled only when the source reports no feeder; if the call
				// throws, the group stays enabled.
				chkFeeder.Checked = true;
				txtImgCount.Text = "1";
				// hasFeeder is only tested if this call returns normally.
				m_helper.HasFeeder(out hasFeeder);
				if (!hasFeeder)
					grpMultyScan.Enabled = false;
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// The flag of the table entry whose name is the combo's text, or -1. The selection is matched
		/// back by display name, so names within a table must stay unique and must match the strings
		/// added by the loader.
		/// </summary>
		private int FindBits(ComboBox cmb, UnitsInfo[] table)
		{
			int val = -1;
			// The comparison is exact and case-sensitive. An empty combo, or typed text that
			// matches no name, leaves val at -1.
			string curSelectedUnits = cmb.Text;
			for (int i = 0; i < table.Length; i++)
			{
				// There is no break, so if two names were equal the last match would win.
				if (curSelectedUnits == table[i].name)
					val = table[i].bits;
			}
			return val;
		}

		#endregion

		#region Events
		private void btnSetXRes_Click(object sender, System.EventArgs e)
		{
			float value;
			try
			{
				// Convert.ToSingle parses with the current culture. Empty or non-numeric text throws,
				// and ErrorBox reports it without calling the helper.
				value = Convert.ToSingle(txtXRes.Text);
				// The text box is not reloaded after the call, so it keeps the typed value; Reload
				// all shows what the helper reports afterwards.
				m_helper.SetXResolution(value);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnSetYRes_Click(object sender, System.EventArgs e)
		{
			float value;
			try
			{
				value = Convert.ToSingle(txtYRes.Text);
				m_helper.SetYResolution(value);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnSetPixType_Click(object sender, System.EventArgs e)
		{
			try
			{
				// FindBits returns -1 when nothing matches, and that -1 is passed to SetPixelType
				// as is.
				m_helper.SetPixelType(FindBits(cmbPixType, m_PixelTypeData));
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnSetBitDepth_Click(object sender, System.EventArgs e)
		{
			try
			{
				// As with pixel type, the match is by display name, so the "bpp" text must stay in
				// step with m_BppData.
				m_helper.SetBitsDepth(FindBits(cmbBitDepth, m_BppData));
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnSetImgLayout_Click(object sender, System.EventArgs e)
		{
			Twain_Def.twFrame fr;
			try
			{
				fr = new Twain_Def.twFrame();
				// All four edges are parsed before SetImLayout, so a single bad field means no layout
				// is sent.
				fr.Left = Convert.ToSingle(txtLeft.Text);
				fr.Top = Convert.ToSingle(txtTop.Text);
				fr.Right = Convert.ToSingle(txtRight.Text);
				fr.Bottom = Convert.ToSingle(txtBottom.Text);
				// Any change the helper makes to fr through ref is not written back to the boxes.
				m_helper.SetImLayout(ref fr);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnSetMulty_Click(object sender, System.EventArgs e)
		{
			try
			{
				// The check box is read at click time, and its state is the only value passed to
				// the helper.
				bool useFeeder = chkFeeder.Checked;
				m_helper.SelectFeeder(useFeeder);
			}
			catch (Exception ex)
			{
				Common.ErrorBox(this, ex.Message);
			}
		}

		private void btnOK_Click(object sender, System.EventArgs e)
		{
			// Reloading rebuilds the combos and overwrites each text box whose read succeeds.
			// LoadMPInfo also resets the feeder check box and image count to their defaults,
			// discarding unsent edits, and a multi-page group disabled earlier stays disabled.
			LoadAllInformation();
		}

		#endregion
	}
}
