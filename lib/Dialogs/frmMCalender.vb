Namespace frmMCalender
    ''' <summary>カレンダー（日付選択）</summary>
    Public Class frmMCalender

        ''' <summary>入力: 最初に表示する日付 / 出力: 選んだ日付</summary>
        Public mdtmDate As Date
        Public mblnOutFlag As Boolean

        Private mdtmClick As Date
        Private mdtmClickTime As DateTime

        Public Sub New()
            InitializeComponent()
            Dim sz As Size = calDate.Size
            btnOK.Location = New Point(calDate.Left + sz.Width - 170, calDate.Bottom + 8)
            btnCancel.Location = New Point(calDate.Left + sz.Width - 80, calDate.Bottom + 8)
            Me.ClientSize = New Size(sz.Width + 16, btnOK.Bottom + 8)
        End Sub

        Private Sub frmMCalender_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then Exit Sub
            mblnOutFlag = False
            mdtmClickTime = DateTime.MinValue
            calDate.SetDate(If(mdtmDate < calDate.MinDate OrElse mdtmDate > calDate.MaxDate, Today, mdtmDate))
            Me.ActiveControl = calDate
        End Sub

        Private Sub subPick()
            mdtmDate = calDate.SelectionStart.Date
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>同じ日付を続けてクリック（ダブルクリック）したら決定する。</summary>
        Private Sub calDate_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles calDate.DateSelected
            Dim dtmNow As DateTime = DateTime.Now
            If e.Start = mdtmClick AndAlso (dtmNow - mdtmClickTime).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                subPick()
            Else
                mdtmClick = e.Start
                mdtmClickTime = dtmNow
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                mblnOutFlag = False
                Me.DialogResult = DialogResult.Cancel
                Return True
            ElseIf keyData = Keys.Enter Then
                If Me.ActiveControl Is btnCancel Then
                    btnCancel.PerformClick()
                Else
                    subPick()
                End If
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subPick()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            Me.DialogResult = DialogResult.Cancel
        End Sub

    End Class
End Namespace
