/*
 * Modal dialog that lists the TWAIN data sources reported by the shared TwainHelper and lets the
 * user pick one. On load it asks the helper for the source count, fetches that many identity
 * records into m_DSData, and adds each product name to the combo box in the same order. A combo
 * index is therefore also an array index. Changing the selection refills the detail boxes from
 * that record. Select passes the chosen record by reference to SelectSourceByID and closes, while
 * Cancel just closes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using ScanerDemo;

namespace ScanerDemo
{
  public class frmBrowseDS : System.Windows.Forms.Form
  {
  #region "Private variables"

	private GroupBox grpDSInfo;
	private Label label1;
	private Label label2;
	private Label label3;
	private Label label4;
	private Label label5;
	private Label label6;
	private Label label7;
	private TextBox txtManufactureName;
	private Button btnSel;
	private Button btnCancel;
	private GroupBox groupBox1;
	private ComboBox cmbDS;

  #endregion

    /// <summary>
    /// Supplied by the caller; the dialog enumerates and selects sources through it, and its
    /// Dispose never disposes it.
    /// </summary>
    private TwainHelper m_helper;//        // /twain helper class
  /// <summary>
  /// Filled in Load; element i describes combo item i.
  /// </summary>
  private Twain_Def.TW_IDENTITY_4[] m_DSData;//         // /source data array
  private TextBox txtDSUI;
  private TextBox txtProtoVer;
  private TextBox txtSoftInfo;
  private TextBox txtSoftVer;
  private TextBox txtProdName;
  private TextBox txtProdFamily;
  private System.ComponentModel.Container components = null;

  #region "Form Constructor"

  public frmBrowseDS(TwainHelper theHelper)
  {
      InitializeComponent();
    m_helper = theHelper;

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
	this.grpDSInfo = new System.Windows.Forms.GroupBox();
	this.txtDSUI = new System.Windows.Forms.TextBox();
	this.txtProtoVer = new System.Windows.Forms.TextBox();
	this.txtSoftInfo = new System.Windows.Forms.TextBox();
	this.txtSoftVer = new System.Windows.Forms.TextBox();
	this.txtProdName = new System.Windows.Forms.TextBox();
	this.txtProdFamily = new System.Windows.Forms.TextBox();
	this.txtManufactureName = new System.Windows.Forms.TextBox();
	this.label7 = new System.Windows.Forms.Label();
	this.label6 = new System.Windows.Forms.Label();
	this.label5 = new System.Windows.Forms.Label();
	this.label4 = new System.Windows.Forms.Label();
	this.label3 = new System.Windows.Forms.Label();
	this.label2 = new System.Windows.Forms.Label();
	this.label1 = new System.Windows.Forms.Label();
	this.btnSel = new System.Windows.Forms.Button();
	this.btnCancel = new System.Windows.Forms.Button();
	this.groupBox1 = new System.Windows.Forms.GroupBox();
	this.cmbDS = new System.Windows.Forms.ComboBox();
	this.grpDSInfo.SuspendLayout();
	this.groupBox1.SuspendLayout();
	this.SuspendLayout();
	// 
	// grpDSInfo
	// 
	this.grpDSInfo.Controls.Add(this.txtDSUI);
	this.grpDSInfo.Controls.Add(this.txtProtoVer);
	this.grpDSInfo.Controls.Add(this.txtSoftInfo);
	this.grpDSInfo.Controls.Add(this.txtSoftVer);
	this.grpDSInfo.Controls.Add(this.txtProdName);
	this.grpDSInfo.Controls.Add(this.txtProdFamily);
	this.grpDSInfo.Controls.Add(this.txtManufactureName);
	this.grpDSInfo.Controls.Add(this.label7);
	this.grpDSInfo.Controls.Add(this.label6);
	this.grpDSInfo.Controls.Add(this.label5);
	this.grpDSInfo.Controls.Add(this.label4);
	this.grpDSInfo.Controls.Add(this.label3);
	this.grpDSInfo.Controls.Add(this.label2);
	this.grpDSInfo.Controls.Add(this.label1);
	this.grpDSInfo.Location = new System.Drawing.Point(9, 72);
	this.grpDSInfo.Name = "grpDSInfo";
	this.grpDSInfo.Size = new System.Drawing.Size(368, 200);
	this.grpDSInfo.TabIndex = 1;
	this.grpDSInfo.TabStop = false;
	this.grpDSInfo.Text = "Data Source information";
	// 
	// txtDSUI
	// 
	this.txtDSUI.Location = new System.Drawing.Point(128, 168);
	this.txtDSUI.Name = "txtDSUI";
	this.txtDSUI.Size = new System.Drawing.Size(224, 20);
	this.txtDSUI.TabIndex = 13;
	this.txtDSUI.Text = "";
	// 
	// txtProtoVer
	// 
	this.txtProtoVer.Location = new System.Drawing.Point(128, 144);
	this.txtProtoVer.Name = "txtProtoVer";
	this.txtProtoVer.Size = new System.Drawing.Size(224, 20);
	this.txtProtoVer.TabIndex = 12;
	this.txtProtoVer.Text = "";
	// 
	// txtSoftInfo
	// 
	this.txtSoftInfo.Location = new System.Drawing.Point(128, 120);
	this.txtSoftInfo.Name = "txtSoftInfo";
	this.txtSoftInfo.Size = new System.Drawing.Size(224, 20);
	this.txtSoftInfo.TabIndex = 11;
	this.txtSoftInfo.Text = "";
	// 
	// txtSoftVer
	// 
	this.txtSoftVer.Location = new System.Drawing.Point(128, 96);
	this.txtSoftVer.Name = "txtSoftVer";
	this.txtSoftVer.Size = new System.Drawing.Size(224, 20);
	this.txtSoftVer.TabIndex = 10;
	this.txtSoftVer.Text = "";
	// 
	// txtProdName
	// 
	this.txtProdName.Location = new System.Drawing.Point(128, 72);
	this.txtProdName.Name = "txtProdName";
	this.txtProdName.Size = new System.Drawing.Size(224, 20);
	this.txtProdName.TabIndex = 9;
	this.txtProdName.Text = "";
	// 
	// txtProdFamily
	// 
	this.txtProdFamily.Location = new System.Drawing.Point(128, 48);
	this.txtProdFamily.Name = "txtProdFamily";
	this.txtProdFamily.Size = new System.Drawing.Size(224, 20);
	this.txtProdFamily.TabIndex = 8;
	this.txtProdFamily.Text = "";
	// 
	// txtManufactureName
	// 
	this.txtManufactureName.Location = new System.Drawing.Point(128, 24);
	this.txtManufactureName.Name = "txtManufactureName";
	this.txtManufactureName.Size = new System.Drawing.Size(224, 20);
	this.txtManufactureName.TabIndex = 7;
	this.txtManufactureName.Text = "";
	// 
	// label7
	// 
	this.label7.Location = new System.Drawing.Point(8, 168);
	this.label7.Name = "label7";
	this.label7.Size = new System.Drawing.Size(112, 16);
	this.label7.TabIndex = 6;
	this.label7.Text = "DS unique number:";
	this.label7.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label6
	// 
	this.label6.Location = new System.Drawing.Point(8, 144);
	this.label6.Name = "label6";
	this.label6.Size = new System.Drawing.Size(112, 16);
	this.label6.TabIndex = 5;
	this.label6.Text = "Protocol version:";
	this.label6.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label5
	// 
	this.label5.Location = new System.Drawing.Point(8, 120);
	this.label5.Name = "label5";
	this.label5.Size = new System.Drawing.Size(112, 16);
	this.label5.TabIndex = 4;
	this.label5.Text = "Software information:";
	this.label5.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label4
	// 
	this.label4.Location = new System.Drawing.Point(8, 96);
	this.label4.Name = "label4";
	this.label4.Size = new System.Drawing.Size(112, 16);
	this.label4.TabIndex = 3;
	this.label4.Text = "Software version:";
	this.label4.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label3
	// 
	this.label3.Location = new System.Drawing.Point(8, 72);
	this.label3.Name = "label3";
	this.label3.Size = new System.Drawing.Size(112, 16);
	this.label3.TabIndex = 2;
	this.label3.Text = "Product name:";
	this.label3.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label2
	// 
	this.label2.Location = new System.Drawing.Point(8, 48);
	this.label2.Name = "label2";
	this.label2.Size = new System.Drawing.Size(112, 16);
	this.label2.TabIndex = 1;
	this.label2.Text = "Product family name:";
	this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// label1
	// 
	this.label1.Location = new System.Drawing.Point(8, 24);
	this.label1.Name = "label1";
	this.label1.Size = new System.Drawing.Size(112, 16);
	this.label1.TabIndex = 0;
	this.label1.Text = "Manufacturer name:";
	this.label1.TextAlign = System.Drawing.ContentAlignment.TopRight;
	// 
	// btnSel
	// 
	this.btnSel.Location = new System.Drawing.Point(200, 288);
	this.btnSel.Name = "btnSel";
	this.btnSel.TabIndex = 2;
	this.btnSel.Text = "Select";
	this.btnSel.Click += new System.EventHandler(this.btnSel_Click);
	// 
	// btnCancel
	// 
	this.btnCancel.Location = new System.Drawing.Point(288, 288);
	this.btnCancel.Name = "btnCancel";
	this.btnCancel.TabIndex = 3;
	this.btnCancel.Text = "Cancel";
	this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
	// 
	// groupBox1
	// 
	this.groupBox1.Controls.Add(this.cmbDS);
	this.groupBox1.Location = new System.Drawing.Point(9, 8);
	this.groupBox1.Name = "groupBox1";
	this.groupBox1.Size = new System.Drawing.Size(368, 56);
	this.groupBox1.TabIndex = 4;
	this.groupBox1.TabStop = false;
	this.groupBox1.Text = "Available Data Sources";
	// 
	// cmbDS
	// 
	this.cmbDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
	this.cmbDS.Location = new System.Drawing.Point(8, 24);
	this.cmbDS.Name = "cmbDS";
	this.cmbDS.Size = new System.Drawing.Size(352, 21);
	this.cmbDS.TabIndex = 0;
	this.cmbDS.SelectedIndexChanged += new System.EventHandler(this.cmbDS_SelectedIndexChanged);
	// 
	// frmBrowseDS
	// 
	this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
	this.ClientSize = new System.Drawing.Size(386, 328);
	this.Controls.Add(this.groupBox1);
	this.Controls.Add(this.btnCancel);
	this.Controls.Add(this.btnSel);
	this.Controls.Add(this.grpDSInfo);
	this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
	this.MaximizeBox = false;
	this.Name = "frmBrowseDS";
	this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
	this.Text = "Browse, select data sources";
	this.Load += new System.EventHandler(this.frmBrowseDS_Load);
	this.grpDSInfo.ResumeLayout(false);
	this.groupBox1.ResumeLayout(false);
	this.ResumeLayout(false);

}

  #endregion

  #region "Event handlers"

  private void frmBrowseDS_Load(object sender, System.EventArgs e)
  {
    try{
        Common.AddBtnDlgRes(btnSel,btnCancel);
  		// These results make either button end ShowDialog with OK or Cancel; the Select handler
  		// overrides OK when selection fails.
  		btnSel.DialogResult = System.Windows.Forms.DialogResult.OK;
  		btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
    	int num;
    	m_helper.GetNumberOfSources(out num);
    	m_helper.GetSoucresInfo(num,out m_DSData);
    	for (int i = 0;i<num;i++){
      	cmbDS.Items.Add(new string(m_DSData[i].ProductName));
    	}
    	// Setting Text on a drop-down-list combo selects the matching item, which can already
    	// raise SelectedIndexChanged; ShowData(0) then fills the details explicitly.
    	cmbDS.Text = new string(m_DSData[0].ProductName);
    	this.ShowData(0);
    	btnSel.Focus();
    	}catch(System.Exception ex){
      	Common.ErrorBox(this,ex.Message);
    	}
  }

  private void cmbDS_SelectedIndexChanged(object sender, System.EventArgs e)
  {
    ShowData(-1);
  }
	/// <summary>
	/// Pass -1 to show the combo's current selection, or pass an explicit index. Versions are shown
	/// as major.minor, so MajorNum 2 and MinorNum 1 give "2.1". Any failure, such as an
	/// out-of-range index, appears in an error box instead of being thrown.
	/// </summary>
	void ShowData(int selected){
    	try{
      	int index = (selected==-1)? cmbDS.SelectedIndex : selected;
      	txtManufactureName.Text = new string(m_DSData[index].Manufacturer);
      	txtProdFamily.Text = new string(m_DSData[index].ProductFamily);
      	txtProdName.Text = new string(m_DSData[index].ProductName);
      	txtSoftVer.Text = string.Format("{0}.{1}",m_DSData[index].Version.MajorNum,m_DSData[index].Version.MinorNum);
      	txtSoftInfo.Text = new string(m_DSData[index].Version.Info);
      	txtProtoVer.Text = string.Format("{0}.{1}",m_DSData[index].ProtocolMajor,m_DSData[index].ProtocolMinor);
      	txtDSUI.Text = m_DSData[index].Id.ToString();
      	}catch(System.Exception ex){
      		Common.ErrorBox(this,ex.Message);
    	}
    }
    private void btnCancel_Click(object sender, System.EventArgs e)
    {
      this.Close();
    }

    private void btnSel_Click(object sender, System.EventArgs e)
    {
    	try{
      	int index = cmbDS.SelectedIndex;
      	Common.InfoBox(this,string.Format("Selecting device # {0}\nProduct Family name is: {1}",index,new string(m_DSData[index].ProductFamily)));
      	// The record is passed by reference, so the helper receives the stored element itself, and
      	// any change it makes lands in m_DSData.
      	m_helper.SelectSourceByID(ref m_DSData[index]);
      	this.Close();
    	}catch(System.Exception ex){
      		Common.ErrorBox(this,ex.Message);
      		// A failed selection closes the dialog as Cancel, not with Select's fixed OK result.
      		this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
    	}
    }
  #endregion
  }
}
