Namespace FrmPassWard
    ''' <summary>伝票変更パスワード（一致したら DialogResult.Yes）</summary>
    Public Class frmPassW

        Private Sub subCheck()
            ' Val compares numeric values, so "007" matches "7". The setting is read again at each
            ' attempt.
            If Val(txtPass.Text) = Val(clsCommDB.mclsCommDB.fncRead初期設定().Xml伝票変更Pass) Then
                ' Yes rather than OK marks a match, so callers can tell it apart from Cancel.
                Me.DialogResult = DialogResult.Yes
            Else
                MessageBox.Show("パスワードが違います。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' On a mismatch the dialog stays open with the box cleared for another try.
                txtPass.Text = ""
                txtPass.Focus()
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                Me.DialogResult = DialogResult.Cancel
                Return True
            ElseIf keyData = Keys.Enter Then
                ' Enter on the focused cancel button cancels; from anywhere else it checks the
                ' password.
                If Me.ActiveControl Is btnCancel Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    subCheck()
                End If
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subCheck()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            Me.DialogResult = DialogResult.Cancel
        End Sub

        Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
            subNumKeyPress(sender, e)
        End Sub

        Private Sub frmPassW_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            ' This dialog releases its owner on FormClosed, while the others do it when hidden.
            Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
        End Sub

    End Class
End Namespace
