Namespace frmSyohn_Get
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmSyohn_Get
        Inherits System.Windows.Forms.Form

        Friend WithEvents dgvList As DataGridView
        Friend WithEvents pnlTop As Panel
        Friend WithEvents lblNM As Label
        Friend WithEvents txtNM As TextBox
        Friend WithEvents btnSearch As Button
        Friend WithEvents pnlBottom As Panel
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.dgvList = New DataGridView
            Me.pnlTop = New Panel : Me.lblNM = New Label : Me.txtNM = New TextBox : Me.btnSearch = New Button
            Me.pnlBottom = New Panel : Me.btnOK = New Button : Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.dgvList.Dock = DockStyle.Fill
            Me.dgvList.TabIndex = 1
            Me.lblNM.Text = "商品名:"
            Me.lblNM.SetBounds(8, 10, 60, 18)
            Me.txtNM.SetBounds(70, 6, 300, 22)
            Me.txtNM.MaxLength = 40
            Me.btnSearch.Text = "検索"
            Me.btnSearch.SetBounds(380, 5, 80, 25)
            Me.pnlTop.Controls.AddRange(New Control() {Me.lblNM, Me.txtNM, Me.btnSearch})
            Me.pnlTop.Dock = DockStyle.Top
            Me.pnlTop.Height = 36
            Me.pnlTop.TabIndex = 0
            Me.pnlBottom.Dock = DockStyle.Bottom
            Me.pnlBottom.Height = 40
            Me.btnOK.Text = "決定"
            Me.btnOK.SetBounds(436, 8, 90, 26)
            Me.btnCancel.Text = "取消"
            Me.btnCancel.SetBounds(536, 8, 90, 26)
            Me.pnlBottom.Controls.AddRange(New Control() {Me.btnOK, Me.btnCancel})
            Me.pnlBottom.TabIndex = 2
            Me.Controls.AddRange(New Control() {Me.dgvList, Me.pnlBottom, Me.pnlTop})
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New Size(640, 460)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "商品検索"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
