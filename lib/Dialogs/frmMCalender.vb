Namespace frmMCalender
    ''' <summary>カレンダー（日付選択）。月の日付を 7 列 6 行で表示する。
    ''' （Mono の MonthCalendar は libgdiplus で日付が描かれないため、表で描く）</summary>
    Public Class frmMCalender

        ''' <summary>入力: 最初に表示する日付 / 出力: 選んだ日付</summary>
        Public mdtmDate As Date
        ''' <summary>
        ''' True only after subPick, so callers read mdtmDate as a choice only when this is set.
        ''' </summary>
        Public mblnOutFlag As Boolean

        ''' <summary>
        ''' The working selection, moved by keys, buttons and clicks; it is copied to mdtmDate only
        ''' by subPick.
        ''' </summary>
        Private mdtmSel As Date

        Public Sub New()
            InitializeComponent()
            subInitGrid(dgvDays)
            dgvDays.SelectionMode = DataGridViewSelectionMode.CellSelect
            dgvDays.ColumnHeadersVisible = True
            For Each strDay As String In New String() {"日", "月", "火", "水", "木", "金", "土"}
                Dim col As New DataGridViewTextBoxColumn With {.HeaderText = strDay, .Width = 32, .SortMode = DataGridViewColumnSortMode.NotSortable}
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                dgvDays.Columns.Add(col)
            Next
            dgvDays.RowTemplate.Height = 24
            ' Six rows of seven always hold any month, because a month touches at most six weeks.
            dgvDays.Rows.Add(6)
        End Sub

        Private Sub frmMCalender_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then
                Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
                Exit Sub
            End If
            mblnOutFlag = False
            ' An unset Date (year 1) falls back to today.
            subShowMonth(If(mdtmDate.Year < 1900, Today, mdtmDate))
            Me.ActiveControl = dgvDays
        End Sub

        ''' <summary>dtm の月を表示し、dtm を選択日にする。</summary>
        Private Sub subShowMonth(ByVal dtm As Date)
            mdtmSel = dtm.Date
            lblMonth.Text = Format(mdtmSel, "yyyy年M月")
            Dim dtmTop As Date = New Date(mdtmSel.Year, mdtmSel.Month, 1)
            ' DayOfWeek counts Sunday as 0, so the grid starts on the Sunday on or before the 1st.
            ' If the 1st is a Wednesday (3), the grid starts 3 days earlier.
            dtmTop = dtmTop.AddDays(-CInt(dtmTop.DayOfWeek))
            For i As Integer = 0 To 41
                Dim dtmDay As Date = dtmTop.AddDays(i)
                ' Cell i goes to row i\7, column i Mod 7; i=10 lands in row 1, column 3.
                Dim cell As DataGridViewCell = dgvDays.Rows(i \ 7).Cells(i Mod 7)
                cell.Value = dtmDay.Day
                ' The cell shows only the day number, so the full date is kept in Tag for clicks.
                cell.Tag = dtmDay
                ' Days of other months are silver; Sundays are red and Saturdays blue.
                cell.Style.ForeColor = If(dtmDay.Month <> mdtmSel.Month, Color.Silver,
                    If(i Mod 7 = 0, Color.Red, If(i Mod 7 = 6, Color.Blue, SystemColors.WindowText)))
                If dtmDay = mdtmSel Then dgvDays.CurrentCell = cell
            Next
        End Sub

        Private Sub subPick()
            mdtmDate = mdtmSel
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Escape
                    mblnOutFlag = False
                    Me.DialogResult = DialogResult.Cancel
                Case Keys.Enter
                    If Me.ActiveControl Is btnCancel Then btnCancel.PerformClick() Else subPick()
                ' Arrow keys move by a day or a week and may cross into the next month, which
                ' redraws the grid. They are consumed here before the grid's own navigation.
                Case Keys.Left : subShowMonth(mdtmSel.AddDays(-1))
                Case Keys.Right : subShowMonth(mdtmSel.AddDays(1))
                Case Keys.Up : subShowMonth(mdtmSel.AddDays(-7))
                Case Keys.Down : subShowMonth(mdtmSel.AddDays(7))
                ' AddMonths clamps the day, so moving from the 31st lands on the last day of a
                ' shorter month.
                Case Keys.PageUp : subShowMonth(mdtmSel.AddMonths(-1))
                Case Keys.PageDown : subShowMonth(mdtmSel.AddMonths(1))
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Return True
        End Function

        Private Sub dgvDays_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDays.CellClick
            ' A single click only moves the selection; a silver day from another month is selected
            ' without redrawing the grid.
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then mdtmSel = CDate(dgvDays.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag)
        End Sub

        Private Sub dgvDays_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDays.CellDoubleClick
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            mdtmSel = CDate(dgvDays.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag)
            subPick()
        End Sub

        Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrev.Click
            subShowMonth(mdtmSel.AddMonths(-1))
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            subShowMonth(mdtmSel.AddMonths(1))
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subPick()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            Me.DialogResult = DialogResult.Cancel
        End Sub

    End Class
End Namespace
