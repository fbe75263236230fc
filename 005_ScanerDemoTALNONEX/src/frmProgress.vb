' The progress window WiaScaner shows while a WIA transfer runs: WiaScaner creates it once,
' calls Show, SetVal with 0..100 per progress callback, and Hide.
Public Class frmProgress
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents prgScan As System.Windows.Forms.ProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblState = New System.Windows.Forms.Label()
        Me.prgScan = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        Me.lblState.Location = New System.Drawing.Point(12, 9)
        Me.lblState.Size = New System.Drawing.Size(268, 16)
        Me.lblState.Text = "Scanning..."
        Me.prgScan.Location = New System.Drawing.Point(12, 30)
        Me.prgScan.Size = New System.Drawing.Size(268, 20)
        Me.prgScan.Minimum = 0
        Me.prgScan.Maximum = 100
        Me.ClientSize = New System.Drawing.Size(292, 62)
        Me.Controls.Add(Me.prgScan)
        Me.Controls.Add(Me.lblState)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmProgress"
        Me.Text = "Progress"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows the percentage (0..100) and repaints at once: the transfer runs on this thread.
    ''' </summary>
    Public Sub SetVal(ByVal val As Single)
        prgScan.Value = CInt(Math.Max(0, Math.Min(100, val)))
        lblState.Text = "Scanning... " & prgScan.Value & "%"
        Refresh()
    End Sub
End Class
