Namespace frm顧客売上履歴
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class mFrm顧客売上履歴
        Inherits System.Windows.Forms.Form

        Friend WithEvents lblTitle As Label
        Friend WithEvents dgvList As DataGridView
        Friend WithEvents pnlBottom As Panel
        Friend WithEvents btnClose As Button

        Private Sub InitializeComponent()
            Me.lblTitle = New Label
            Me.dgvList = New DataGridView
            Me.pnlBottom = New Panel
            Me.btnClose = New Button
            Me.SuspendLayout()
            Me.lblTitle.Dock = DockStyle.Top
            Me.lblTitle.Height = 30
            Me.lblTitle.Padding = New Padding(8, 0, 0, 0)
            Me.lblTitle.TextAlign = ContentAlignment.MiddleLeft
            Me.dgvList.Dock = DockStyle.Fill
            Me.dgvList.TabIndex = 0
            Me.pnlBottom.Dock = DockStyle.Bottom
            Me.pnlBottom.Height = 40
            Me.btnClose.Text = "閉じる"
            Me.btnClose.SetBounds(636, 8, 90, 26)
            Me.btnClose.TabIndex = 1
            Me.pnlBottom.Controls.Add(Me.btnClose)
            Me.Controls.AddRange(New Control() {Me.dgvList, Me.pnlBottom, Me.lblTitle})
            Me.CancelButton = Me.btnClose
            Me.ClientSize = New Size(740, 440)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "顧客売上履歴"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
