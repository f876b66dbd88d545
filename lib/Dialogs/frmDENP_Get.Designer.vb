Namespace frmDENP_Get
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmDENP_Get
        Inherits System.Windows.Forms.Form

        Friend WithEvents dgvList As DataGridView
        Friend WithEvents pnlTop As Panel
        Friend WithEvents txtDDate As TextBox
        Friend WithEvents txtTenpo As TextBox
        Friend WithEvents txtDenp As TextBox
        Friend WithEvents txtKyaku As TextBox
        Friend WithEvents btnSearch As Button
        Friend WithEvents pnlBottom As Panel
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.dgvList = New DataGridView
            Me.pnlTop = New Panel : Me.btnSearch = New Button
            Me.txtDDate = New TextBox : Me.txtTenpo = New TextBox : Me.txtDenp = New TextBox : Me.txtKyaku = New TextBox
            Me.pnlBottom = New Panel : Me.btnOK = New Button : Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.dgvList.Dock = DockStyle.Fill
            Me.dgvList.TabIndex = 1
            Me.subSetBox(Me.txtDDate, "伝票日付:", 8, 90, 10)
            Me.subSetBox(Me.txtTenpo, "店舗:", 176, 50, 6)
            Me.subSetBox(Me.txtDenp, "伝票番号:", 304, 70, 8)
            Me.subSetBox(Me.txtKyaku, "顧客:", 452, 100, 13)
            Me.btnSearch.Text = "検索"
            Me.btnSearch.SetBounds(630, 5, 80, 25)
            Me.pnlTop.Controls.Add(Me.btnSearch)
            Me.pnlTop.Dock = DockStyle.Top
            Me.pnlTop.Height = 36
            Me.pnlTop.TabIndex = 0
            Me.pnlBottom.Dock = DockStyle.Bottom
            Me.pnlBottom.Height = 40
            Me.btnOK.Text = "決定"
            Me.btnOK.SetBounds(516, 8, 90, 26)
            Me.btnCancel.Text = "取消"
            Me.btnCancel.SetBounds(616, 8, 90, 26)
            Me.pnlBottom.Controls.AddRange(New Control() {Me.btnOK, Me.btnCancel})
            Me.pnlBottom.TabIndex = 2
            Me.Controls.AddRange(New Control() {Me.dgvList, Me.pnlBottom, Me.pnlTop})
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New Size(720, 440)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "伝票検索"
            Me.ResumeLayout(False)
        End Sub

        Private Sub subSetBox(ByVal txt As TextBox, ByVal strName As String, ByVal intX As Integer, ByVal intW As Integer, ByVal intLen As Integer)
            Dim lbl As New Label With {.Text = strName, .AutoSize = True, .Location = New Point(intX, 10)}
            txt.SetBounds(intX + 70, 6, intW, 22)
            txt.MaxLength = intLen
            txt.TextAlign = HorizontalAlignment.Right
            Me.pnlTop.Controls.AddRange(New Control() {lbl, txt})
        End Sub
    End Class
End Namespace
