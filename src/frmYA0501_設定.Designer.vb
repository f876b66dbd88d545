<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYA0501_設定
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgv項目 = New System.Windows.Forms.DataGridView
        Me.btn確定 = New System.Windows.Forms.Button
        Me.btn取消 = New System.Windows.Forms.Button
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv項目
        '
        Me.dgv項目.AllowUserToAddRows = False
        Me.dgv項目.AllowUserToDeleteRows = False
        Me.dgv項目.AllowUserToResizeRows = False
        Me.dgv項目.Location = New System.Drawing.Point(12, 12)
        Me.dgv項目.RowHeadersVisible = False
        Me.dgv項目.Size = New System.Drawing.Size(900, 262)
        Me.dgv項目.TabIndex = 0
        '
        'btn確定
        '
        Me.btn確定.Location = New System.Drawing.Point(682, 286)
        Me.btn確定.Size = New System.Drawing.Size(110, 30)
        Me.btn確定.TabIndex = 1
        Me.btn確定.Text = "確定(F12)"
        '
        'btn取消
        '
        Me.btn取消.CausesValidation = False
        Me.btn取消.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn取消.Location = New System.Drawing.Point(802, 286)
        Me.btn取消.Size = New System.Drawing.Size(110, 30)
        Me.btn取消.TabIndex = 2
        Me.btn取消.Text = "取消(Esc)"
        '
        'frmYA0501_設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn取消
        Me.ClientSize = New System.Drawing.Size(924, 328)
        Me.Controls.Add(Me.dgv項目)
        Me.Controls.Add(Me.btn確定)
        Me.Controls.Add(Me.btn取消)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYA0501_設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "画面設定"
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv項目 As System.Windows.Forms.DataGridView
    Friend WithEvents btn確定 As System.Windows.Forms.Button
    Friend WithEvents btn取消 As System.Windows.Forms.Button
End Class
