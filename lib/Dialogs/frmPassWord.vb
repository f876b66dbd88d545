Namespace FrmPassWard
    ''' <summary>担当者パスワード入力（入力値を mintPassWord に、取消は 0）</summary>
    Public Class frmPassWord

        ''' <summary>
        ''' Filled for the caller to read after the dialog closes. It holds the entered number after
        ''' OK, and 0 after cancel or at each new showing.
        ''' </summary>
        Public mintPassWord As Integer

        Private Sub frmPassWord_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then
                Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
                Exit Sub
            End If
            ' Each showing starts from 0 and an empty box, so a value left from the previous use
            ' can never come back as this use's result.
            mintPassWord = 0
            txtPass.Text = ""
            Me.ActiveControl = txtPass
        End Sub

        Private Sub subOK()
            ' Val reads the leading digits and yields 0 for empty text, so an empty OK returns 0,
            ' the same value a cancel gives. For example, "1234" yields 1234.
            mintPassWord = CInt(Val(txtPass.Text))
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub subCancel()
            mintPassWord = 0
            Me.DialogResult = DialogResult.Cancel
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                subCancel()
                Return True
            ElseIf keyData = Keys.Enter Then
                ' Enter cancels only when the Cancel button has focus. From the text box or the OK
                ' button it confirms the entry.
                If Me.ActiveControl Is btnCancel Then subCancel() Else subOK()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subOK()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            subCancel()
        End Sub

        Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
            subNumKeyPress(sender, e)
        End Sub

    End Class
End Namespace
