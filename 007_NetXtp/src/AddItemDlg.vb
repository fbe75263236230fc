' The dialog that adds one row (a name and its value) to the form-field and header lists of Form1.
Public Class AddItemDlg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    ' nameCaption and valueCaption label the name and the value boxes.
    Public Sub New(ByVal nameCaption As String, ByVal valueCaption As String)
        MyBase.New()
        InitializeComponent()
        ' The caption gets a colon appended, so "Name" shows as "Name:".
        lblName.Text = nameCaption & ":"
        lblValue.Text = valueCaption & ":"
    End Sub

    ' Read after ShowDialog returns OK.
    Public ReadOnly Property ItemName() As String
        Get
            ' Returned exactly as typed, possibly empty; nothing in this dialog checks the boxes
            ' before OK closes it.
            Return txtName.Text
        End Get
    End Property

    Public ReadOnly Property ItemValue() As String
        Get
            Return txtValue.Text
        End Get
    End Property

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblValue = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblName.Location = New System.Drawing.Point(8, 12)
        Me.lblName.Size = New System.Drawing.Size(60, 16)
        Me.txtName.Location = New System.Drawing.Point(72, 8)
        Me.txtName.Size = New System.Drawing.Size(200, 20)
        Me.txtName.TabIndex = 0
        Me.lblValue.Location = New System.Drawing.Point(8, 40)
        Me.lblValue.Size = New System.Drawing.Size(60, 16)
        Me.txtValue.Location = New System.Drawing.Point(72, 36)
        Me.txtValue.Size = New System.Drawing.Size(200, 20)
        Me.txtValue.TabIndex = 1
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(116, 68)
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(197, 68)
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(280, 100)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblName, Me.txtName, Me.lblValue, Me.txtValue, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Item"
        Me.ResumeLayout(False)
    End Sub
End Class
