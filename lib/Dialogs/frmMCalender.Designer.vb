Namespace frmMCalender
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class frmMCalender
        Inherits System.Windows.Forms.Form

        Friend WithEvents calDate As MonthCalendar
        Friend WithEvents btnOK As Button
        Friend WithEvents btnCancel As Button

        Private Sub InitializeComponent()
            Me.calDate = New MonthCalendar
            Me.btnOK = New Button
            Me.btnCancel = New Button
            Me.SuspendLayout()
            Me.calDate.Location = New Point(8, 8)
            Me.calDate.MaxSelectionCount = 1
            Me.calDate.TabIndex = 0
            Me.btnOK.Text = "決定"
            Me.btnOK.Size = New Size(80, 26)
            Me.btnOK.TabIndex = 1
            Me.btnCancel.Text = "取消"
            Me.btnCancel.Size = New Size(80, 26)
            Me.btnCancel.TabIndex = 2
            Me.Controls.AddRange(New Control() {Me.calDate, Me.btnOK, Me.btnCancel})
            Me.CancelButton = Me.btnCancel
            Me.Font = New Font("MS UI Gothic", 9.0!)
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
