Namespace frmMs_Get
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmMs_Get
        Inherits System.Windows.Forms.Form

        Friend WithEvents dgvList As DataGridView
        Friend WithEvents pnlCond1 As Panel
        Friend WithEvents lblCond1 As Label
        Friend WithEvents txtFrom1 As TextBox
        Friend WithEvents txtTo1 As TextBox
        Friend WithEvents pnlCond2 As Panel
        Friend WithEvents lblCond2 As Label
        Friend WithEvents txtFrom2 As TextBox
        Friend WithEvents txtTo2 As TextBox
        Friend WithEvents pnlBottom As Panel
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.dgvList = New DataGridView
            Me.pnlCond1 = New Panel : Me.lblCond1 = New Label : Me.txtFrom1 = New TextBox : Me.txtTo1 = New TextBox
            Me.pnlCond2 = New Panel : Me.lblCond2 = New Label : Me.txtFrom2 = New TextBox : Me.txtTo2 = New TextBox
            Me.pnlBottom = New Panel : Me.btnOK = New Button : Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.dgvList.Dock = DockStyle.Fill
            Me.dgvList.TabIndex = 2
            Me.subSetCond(Me.pnlCond1, Me.lblCond1, Me.txtFrom1, Me.txtTo1, 1)
            Me.subSetCond(Me.pnlCond2, Me.lblCond2, Me.txtFrom2, Me.txtTo2, 2)
            Me.pnlBottom.Dock = DockStyle.Bottom
            Me.pnlBottom.Height = 40
            Me.btnOK.Text = "決定"
            Me.btnOK.SetBounds(176, 8, 90, 26)
            Me.btnCancel.Text = "取消"
            Me.btnCancel.SetBounds(276, 8, 90, 26)
            Me.pnlBottom.Controls.AddRange(New Control() {Me.btnOK, Me.btnCancel})
            Me.pnlBottom.TabIndex = 3
            Me.Controls.AddRange(New Control() {Me.dgvList, Me.pnlBottom, Me.pnlCond2, Me.pnlCond1})
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New Size(380, 420)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "マスタ検索"
            Me.ResumeLayout(False)
        End Sub

        Private Sub subSetCond(ByVal pnl As Panel, ByVal lbl As Label, ByVal txtF As TextBox, ByVal txtT As TextBox, ByVal intNo As Integer)
            Dim lblKara As New Label With {.Text = "～", .AutoSize = True, .Location = New Point(220, 9)}
            lbl.SetBounds(8, 9, 80, 18)
            txtF.SetBounds(90, 5, 125, 22)
            txtT.SetBounds(240, 5, 125, 22)
            txtF.MaxLength = 13 : txtT.MaxLength = 13
            txtF.TextAlign = HorizontalAlignment.Right : txtT.TextAlign = HorizontalAlignment.Right
            pnl.Controls.AddRange(New Control() {lbl, txtF, lblKara, txtT})
            pnl.Dock = DockStyle.Top
            pnl.Height = 32
            pnl.TabIndex = intNo - 1
        End Sub
    End Class
End Namespace
