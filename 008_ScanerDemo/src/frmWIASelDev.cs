/*
 * Modal dialog that lists WIA devices from the shared WiaHelper and selects one by its device ID.
 * Load asks the helper for the device count and stops with a message when it is zero. Otherwise it
 * fetches all device records into m_pInfo and adds one combo item per record, in order. The combo
 * index therefore indexes m_pInfo, and both ShowData and the Select handler rely on that. Select
 * hands the chosen record's DeviceID to SelectDeviceByID and closes; errors appear in a box and
 * leave the dialog open.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace ScanerDemo
{
  public class frmWiaSelDev : System.Windows.Forms.Form
  {

	#region "Private variables"
	private Button btnCancel;
	private Button btnSel;
	private Label label7;
	private Label label6;
	private Label label5;
	private Label label4;
	private Label label3;
	private Label label2;
	private Label label1;
	private GroupBox grpDevId;
	private ComboBox cmbDevID;
	private GroupBox grpDevInfo;
	private TextBox txtWiaVer;
	private TextBox txtDriverVer;
	private TextBox txtDevID;
	private TextBox txtDevName;
	private TextBox txtDevType;
	private TextBox txtDevDesc;
	private TextBox txtVendorDesc;
	#endregion

	
  private WiaHelper m_helper; // WIA helper object, to work
  /// <summary>
  /// Null until Load finds at least one device; each element backs the combo item at the same
  /// index.
  /// </summary>
  private Wia_Def.WIA_Device_Information[] m_pInfo;
  private System.ComponentModel.Container components = null;

  #region "Form Constructor"

  public frmWiaSelDev(WiaHelper theHelper)
  {
    // The helper is stored before designer setup and is used only from Load and the event
    // handlers.
    m_helper = theHelper;
    this.InitializeComponent();
  }
  #endregion


  #region "Dispose"

  protected override void Dispose(bool disposing)
  {
    if (disposing)
    {
      if (!(components == null))
      {
        components.Dispose();
      }
    }
    base.Dispose(disposing);
  }
  #endregion

  #region "Windows Forms Designer generated codes"

  private void InitializeComponent() {
	this.grpDevId = new System.Windows.Forms.GroupBox();
	this.cmbDevID = new System.Windows.Forms.ComboBox();
	this.btnCancel = new System.Windows.Forms.Button();
	this.btnSel = new System.Windows.Forms.Button();
	this.grpDevInfo = new System.Windows.Forms.GroupBox();
	this.txtWiaVer = new System.Windows.Forms.TextBox();
	this.txtDriverVer = new System.Windows.Forms.TextBox();
	this.txtDevID = new System.Windows.Forms.TextBox();
	this.txtDevName = new System.Windows.Forms.TextBox();
	this.txtDevType = new System.Windows.Forms.TextBox();
	this.txtDevDesc = new System.Windows.Forms.TextBox();
	this.txtVendorDesc = new System.Windows.Forms.TextBox();
	this.label7 = new System.Windows.Forms.Label();
	this.label6 = new System.Windows.Forms.Label();
	this.label5 = new System.Windows.Forms.Label();
	this.label4 = new System.Windows.Forms.Label();
	this.label3 = new System.Windows.Forms.Label();
	this.label2 = new System.Windows.Forms.Label();
	this.label1 = new System.Windows.Forms.Label();
	this.grpDevId.SuspendLayout();
	this.grpDevInfo.SuspendLayout();
	this.SuspendLayout();
	// 
	// grpDevId
	// 
	this.grpDevId.Controls.Add(this.cmbDevID);
	this.grpDevId.Location = new System.Drawing.Point(8, 8);
	this.grpDevId.Name = "grpDevId";
	this.grpDevId.Size = new System.Drawing.Size(368, 56);
	this.grpDevId.TabIndex = 8;
	this.grpDevId.TabStop = false;
	this.grpDevId.Text = "Available Data Sources";
	// 
	// cmbDevID
	// 
	this.cmbDevID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
	this.cmbDevID.Location = new System.Drawing.Point(8, 24);
	this.cmbDevID.Name = "cmbDevID";
	this.cmbDevID.Size = new System.Drawing.Size(352, 21);
	this.cmbDevID.TabIndex = 0;
	this.cmbDevID.SelectedIndexChanged += new System.EventHandler(this.cmbDevID_SelectedIndexChanged);
	// 
	// btnCancel
	// 
	this.btnCancel.Location = new System.Drawing.Point(288, 288);
	this.btnCancel.Name = "btnCancel";
	this.btnCancel.TabIndex = 7;
	this.btnCancel.Text = "Cancel";
	// 
	// btnSel
	// 
	this.btnSel.Location = new System.Drawing.Point(200, 288);
	this.btnSel.Name = "btnSel";
	this.btnSel.TabIndex = 6;
	this.btnSel.Text = "Select";
	this.btnSel.Click += new System.EventHandler(this.btnSel_Click);
	// 
	// grpDevInfo
	// 
	this.grpDevInfo.Controls.Add(this.txtWiaVer);
	this.grpDevInfo.Controls.Add(this.txtDriverVer);
	this.grpDevInfo.Controls.Add(this.txtDevID);
	this.grpDevInfo.Controls.Add(this.txtDevName);
	this.grpDevInfo.Controls.Add(this.txtDevType);
	this.grpDevInfo.Controls.Add(this.txtDevDesc);
	this.grpDevInfo.Controls.Add(this.txtVendorDesc);
	this.grpDevInfo.Controls.Add(this.label7);
	this.grpDevInfo.Controls.Add(this.label6);
	this.grpDevInfo.Controls.Add(this.label5);
	this.grpDevInfo.Controls.Add(this.label4);
	this.grpDevInfo.Controls.Add(this.label3);
	this.grpDevInfo.Controls.Add(this.label2);
	this.grpDevInfo.Controls.Add(this.label1);
	this.grpDevInfo.Location = new System.Drawing.Point(8, 72);
	this.grpDevInfo.Name = "grpDevInfo";
	this.grpDevInfo.Size = new System.Drawing.Size(368, 200);
	this.grpDevInfo.TabIndex = 5;
	this.grpDevInfo.TabStop = false;
	this.grpDevInfo.Text = "Device information";
	// 
	// txtWiaVer
	// 
	this.txtWiaVer.Location = new System.Drawing.Point(128, 168);
	this.txtWiaVer.Name = "txtWiaVer";
	this.txtWiaVer.Size = new System.Drawing.Size(224, 20);
	this.txtWiaVer.TabIndex = 13;
	this.txtWiaVer.Text = "";
	// 
	// txtDriverVer
	// 
	this.txtDriverVer.Location = new System.Drawing.Point(128, 144);
	this.txtDriverVer.Name = "txtDriverVer";
	this.txtDriverVer.Size = new System.Drawing.Size(224, 20);
	this.txtDriverVer.TabIndex = 12;
	this.txtDriverVer.Text = "";
	// 
	// txtDevID
	// 
	this.txtDevID.Location = new System.Drawing.Point(128, 120);
	this.txtDevID.Name = "txtDevID";
	this.txtDevID.Size = new System.Drawing.Size(224, 20);
	this.txtDevID.TabIndex = 11;
	this.txtDevID.Text = "";
	// 
	// txtDevName
	// 
	this.txtDevName.Location = new System.Drawing.Point(128, 96);
	this.txtDevName.Name = "txtDevName";
	this.txtDevName.Size = new System.Drawing.Size(224, 20);
	this.txtDevName.TabIndex = 10;
	this.txtDevName.Text = "";
	// 
	// txtDevType
	// 
	this.txtDevType.Location = new System.Drawing.Point(128, 72);
	this.txtDevType.Name = "txtDevType";
	this.txtDevType.Size = new System.Drawing.Size(224, 20);
	this.txtDevType.TabIndex = 9;
	this.txtDevType.Text = "";
	// 
	// txtDevDesc
	// 
	this.txtDevDesc.Location = new System.Drawing.Point(128, 48);
	this.txtDevDesc.Name = "txtDevDesc";
	this.txtDevDesc.Size = new System.Drawing.Size(224, 20);
	this.txtDevDesc.TabIndex = 8;
	this.txtDevDesc.Text = "";
	// 
	// txtVendorDesc
	// 
	this.txtVendorDesc.Location = new System.Drawing.Point(128, 24);
	this.txtVendorDesc.Name = "txtVendorDesc";
	this.txtVendorDesc.Size = new System.Drawing.Size(224, 20);
	this.txtVendorDesc.TabIndex = 7;
	this.txtVendorDesc.Text = "";
	// 
	// label7
	// 
	this.label7.Location = new System.Drawing.Point(8, 168);
	this.label7.Name = "label7";
	this.label7.Size = new System.Drawing.Size(112, 16);
	this.label7.TabIndex = 6;
	this.label7.Text = "WIA version:";
	this.label7.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label6
	// 
	this.label6.Location = new System.Drawing.Point(8, 144);
	this.label6.Name = "label6";
	this.label6.Size = new System.Drawing.Size(112, 16);
	this.label6.TabIndex = 5;
	this.label6.Text = "Driver version:";
	this.label6.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label5
	// 
	this.label5.Location = new System.Drawing.Point(8, 120);
	this.label5.Name = "label5";
	this.label5.Size = new System.Drawing.Size(112, 16);
	this.label5.TabIndex = 4;
	this.label5.Text = "Device ID:";
	this.label5.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label4
	// 
	this.label4.Location = new System.Drawing.Point(8, 96);
	this.label4.Name = "label4";
	this.label4.Size = new System.Drawing.Size(112, 16);
	this.label4.TabIndex = 3;
	this.label4.Text = "Device name:";
	this.label4.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label3
	// 
	this.label3.Location = new System.Drawing.Point(8, 72);
	this.label3.Name = "label3";
	this.label3.Size = new System.Drawing.Size(112, 16);
	this.label3.TabIndex = 2;
	this.label3.Text = "Device type:";
	this.label3.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label2
	// 
	this.label2.Location = new System.Drawing.Point(8, 48);
	this.label2.Name = "label2";
	this.label2.Size = new System.Drawing.Size(112, 16);
	this.label2.TabIndex = 1;
	this.label2.Text = "Device description:";
	this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label1
	// 
	this.label1.Location = new System.Drawing.Point(8, 24);
	this.label1.Name = "label1";
	this.label1.Size = new System.Drawing.Size(112, 16);
	this.label1.TabIndex = 0;
	this.label1.Text = "Vendor description:";
	this.label1.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// frmWiaSelDev
	// 
	this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
	this.ClientSize = new System.Drawing.Size(384, 326);
	this.Controls.Add(this.grpDevId);
	this.Controls.Add(this.btnCancel);
	this.Controls.Add(this.btnSel);
	this.Controls.Add(this.grpDevInfo);
	this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
	this.MinimizeBox = false;
	this.Name = "frmWiaSelDev";
	this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
	this.Text = "Selecting Device by ID";
	this.Load += new System.EventHandler(this.frmWiaSelDev_Load);
	this.grpDevId.ResumeLayout(false);
	this.grpDevInfo.ResumeLayout(false);
	this.ResumeLayout(false);

}

  #endregion

  #region "Event handlers"
  private void btnSel_Click(object sender, System.EventArgs e)
  {
    try
    {
      // With nothing selected, SelectedIndex is -1 and this lookup throws, which the catch reports
      // without closing the dialog.
      m_helper.SelectDeviceByID(m_pInfo[cmbDevID.SelectedIndex].DeviceID);
      this.Close();
    }
    catch (System.Exception ex)
    {
      Common.ErrorBox(this, ex.Message);
    }
  }

  private void frmWiaSelDev_Load(object sender, System.EventArgs e)
  {
    try
    {
      // Only Cancel gets a DialogResult, so clicking it closes the dialog; Select closes the
      // dialog itself only after a successful selection.
      btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      int num;
      m_helper.GetDevicesNumber(out num);
      if (num == 0)
      {
        Common.InfoBox(this, "There is no device to select.");
        // Returning here skips GetAllDevices, so m_pInfo stays null.
        this.Close();
        return;
      }
      // /get all devices using WIA
      m_helper.GetAllDevices(num, out m_pInfo);
      // /adds devices to combo box
      foreach (Wia_Def.WIA_Device_Information info in m_pInfo)
      {
        // A device without a description keeps its place (the list takes no null item), so the
        // combo index stays the index into m_pInfo.
        cmbDevID.Items.Add(info.DeviceDecsription ?? string.Empty);
      }
      // Setting Text selects the first item, which also raises SelectedIndexChanged and shows its
      // data.
      cmbDevID.Text = cmbDevID.Items[0].ToString();
      // /show data of 1st device
      ShowData(0);
    }
    catch (System.Exception ex)
    {
      Common.ErrorBox(this, ex.Message);
    }
  }
  //this function used to show data by index
  private void ShowData(int index)
  {
    try
    {
      // An index outside m_pInfo, or m_pInfo still null, throws here and the catch reports it.
      // DeviceType is the only field formatted; the rest are copied as strings.
      txtVendorDesc.Text = m_pInfo[index].VendorDecsription;
      txtDevDesc.Text = m_pInfo[index].DeviceDecsription;
      txtDevType.Text = m_pInfo[index].DeviceType.ToString();
      txtDevName.Text = m_pInfo[index].DeviceName;
      txtDevID.Text = m_pInfo[index].DeviceID;
      txtDriverVer.Text = m_pInfo[index].DriverVersion;
      txtWiaVer.Text = m_pInfo[index].WIAVersion;
    }
    catch (System.Exception ex)
    {
      Common.ErrorBox(this, ex.Message);
    }
  }

  private void cmbDevID_SelectedIndexChanged(object sender, System.EventArgs e)
  {
    ShowData(cmbDevID.SelectedIndex);
  }

  #endregion
  }

}
