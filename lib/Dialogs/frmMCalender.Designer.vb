Namespace frmMCalender
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmMCalender
        Inherits System.Windows.Forms.Form

        Friend WithEvents btnPrev As Button
        Friend WithEvents lblMonth As Label
        Friend WithEvents btnNext As Button
        Friend WithEvents dgvDays As DataGridView
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.btnPrev = New Button : Me.lblMonth = New Label : Me.btnNext = New Button
            Me.dgvDays = New DataGridView : Me.btnOK = New Button : Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.btnPrev.Text = "◀"
            Me.btnPrev.SetBounds(8, 8, 32, 26)
            Me.btnPrev.TabStop = False
            Me.lblMonth.SetBounds(42, 8, 158, 26)
            Me.lblMonth.TextAlign = ContentAlignment.MiddleCenter
            Me.btnNext.Text = "▶"
            Me.btnNext.SetBounds(202, 8, 32, 26)
            Me.btnNext.TabStop = False
            Me.dgvDays.SetBounds(8, 40, 226, 172)
            Me.dgvDays.ScrollBars = ScrollBars.None
            Me.dgvDays.AllowUserToResizeColumns = False
            Me.dgvDays.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.dgvDays.ColumnHeadersHeight = 24
            Me.dgvDays.TabIndex = 0
            Me.btnOK.Text = "決定"
            Me.btnOK.SetBounds(64, 220, 80, 26)
            Me.btnOK.TabIndex = 1
            Me.btnCancel.Text = "取消"
            Me.btnCancel.SetBounds(154, 220, 80, 26)
            Me.btnCancel.TabIndex = 2
            Me.Controls.AddRange(New Control() {Me.btnPrev, Me.lblMonth, Me.btnNext, Me.dgvDays, Me.btnOK, Me.btnCancel})
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New Size(242, 254)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "日付選択"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
