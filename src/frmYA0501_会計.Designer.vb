<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYA0501_会計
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
        Me.lbl売価計 = New System.Windows.Forms.Label
        Me.lbl消費税 = New System.Windows.Forms.Label
        Me.txt小計値引 = New System.Windows.Forms.TextBox
        Me.lbl伝票合計 = New System.Windows.Forms.Label
        Me.txt支払区分 = New System.Windows.Forms.TextBox
        Me.lbl支払区分NM = New System.Windows.Forms.Label
        Me.txt回数 = New System.Windows.Forms.TextBox
        Me.txt預り金額 = New System.Windows.Forms.TextBox
        Me.lbl釣銭 = New System.Windows.Forms.Label
        Me.btn確定 = New System.Windows.Forms.Button
        Me.btn取消 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        '見出し(売価計～お釣り)
        '
        Dim strTitle() As String = {"売価計", "消費税", "小計値引", "伝票合計", "支払区分", "回数", "預り金額", "お釣り"}
        Dim intTop() As Integer = {20, 56, 92, 128, 176, 212, 248, 284}
        For intI As Integer = 0 To strTitle.Length - 1
            Dim lblW As New System.Windows.Forms.Label
            lblW.Text = strTitle(intI)
            lblW.Location = New System.Drawing.Point(20, intTop(intI) + 4)
            lblW.Size = New System.Drawing.Size(100, 20)
            Me.Controls.Add(lblW)
        Next
        '
        '値
        '
        Dim ctlValue() As System.Windows.Forms.Control = {Me.lbl売価計, Me.lbl消費税, Me.txt小計値引, Me.lbl伝票合計, Me.txt支払区分, Me.txt回数, Me.txt預り金額, Me.lbl釣銭}
        For intI As Integer = 0 To ctlValue.Length - 1
            ctlValue(intI).Location = New System.Drawing.Point(130, intTop(intI))
            ctlValue(intI).Size = New System.Drawing.Size(150, 26)
            If TypeOf ctlValue(intI) Is System.Windows.Forms.Label Then
                CType(ctlValue(intI), System.Windows.Forms.Label).BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                CType(ctlValue(intI), System.Windows.Forms.Label).TextAlign = System.Drawing.ContentAlignment.MiddleRight
            Else
                CType(ctlValue(intI), System.Windows.Forms.TextBox).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            End If
            Me.Controls.Add(ctlValue(intI))
        Next
        Me.txt小計値引.TabIndex = 0
        Me.txt支払区分.TabIndex = 1
        Me.txt支払区分.Size = New System.Drawing.Size(50, 26)
        Me.txt回数.TabIndex = 2
        Me.txt回数.Size = New System.Drawing.Size(50, 26)
        Me.txt預り金額.TabIndex = 3
        Me.lbl伝票合計.ForeColor = System.Drawing.Color.Blue
        Me.lbl釣銭.ForeColor = System.Drawing.Color.Red
        '
        'lbl支払区分NM
        '
        Me.lbl支払区分NM.Location = New System.Drawing.Point(190, 180)
        Me.lbl支払区分NM.Size = New System.Drawing.Size(170, 20)
        Me.Controls.Add(Me.lbl支払区分NM)
        '
        'btn確定
        '
        Me.btn確定.Location = New System.Drawing.Point(80, 330)
        Me.btn確定.Size = New System.Drawing.Size(110, 34)
        Me.btn確定.TabIndex = 4
        Me.btn確定.Text = "確定(F12)"
        '
        'btn取消
        '
        Me.btn取消.CausesValidation = False
        Me.btn取消.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn取消.Location = New System.Drawing.Point(210, 330)
        Me.btn取消.Size = New System.Drawing.Size(110, 34)
        Me.btn取消.TabIndex = 5
        Me.btn取消.Text = "取消(Esc)"
        '
        'frmYA0501_会計
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn取消
        Me.ClientSize = New System.Drawing.Size(380, 384)
        Me.Controls.Add(Me.btn確定)
        Me.Controls.Add(Me.btn取消)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmYA0501_会計"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "会計"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl売価計 As System.Windows.Forms.Label
    Friend WithEvents lbl消費税 As System.Windows.Forms.Label
    Friend WithEvents txt小計値引 As System.Windows.Forms.TextBox
    Friend WithEvents lbl伝票合計 As System.Windows.Forms.Label
    Friend WithEvents txt支払区分 As System.Windows.Forms.TextBox
    Friend WithEvents lbl支払区分NM As System.Windows.Forms.Label
    Friend WithEvents txt回数 As System.Windows.Forms.TextBox
    Friend WithEvents txt預り金額 As System.Windows.Forms.TextBox
    Friend WithEvents lbl釣銭 As System.Windows.Forms.Label
    Friend WithEvents btn確定 As System.Windows.Forms.Button
    Friend WithEvents btn取消 As System.Windows.Forms.Button
End Class
