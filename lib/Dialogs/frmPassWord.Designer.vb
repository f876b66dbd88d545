Namespace FrmPassWard
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmPassWord
        Inherits System.Windows.Forms.Form

        Friend WithEvents lblMsg As Label
        Friend WithEvents txtPass As TextBox
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.lblMsg = New Label
            Me.txtPass = New TextBox
            Me.btnOK = New Button
            Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.lblMsg.Text = "担当者のパスワードを入力して下さい。"
            Me.lblMsg.SetBounds(16, 16, 290, 20)
            Me.txtPass.SetBounds(16, 42, 150, 22)
            Me.txtPass.MaxLength = 9
            Me.txtPass.PasswordChar = "*"c
            Me.txtPass.TabIndex = 0
            Me.btnOK.Text = "決定"
            Me.btnOK.SetBounds(126, 78, 86, 26)
            Me.btnOK.TabIndex = 1
            Me.btnCancel.Text = "取消"
            Me.btnCancel.SetBounds(220, 78, 86, 26)
            Me.btnCancel.TabIndex = 2
            Me.Controls.AddRange(New Control() {Me.lblMsg, Me.txtPass, Me.btnOK, Me.btnCancel})
            Me.CancelButton = Me.btnCancel
            Me.ClientSize = New Size(322, 116)
            Me.Font = New Font("MS UI Gothic", 10.0!)
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Text = "担当者パスワード"
            Me.ResumeLayout(False)
        End Sub
    End Class
End Namespace
