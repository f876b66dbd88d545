' 検索ダイアログ共通処理
Friend Module modDialogs

    ''' <summary>SELECT を実行して表を返す。objP は "@名前", 値 の組。</summary>
    Friend Function fncGetTable(ByVal cnn As MySqlConnection, ByVal strSQL As String, ByVal ParamArray objP() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As New MySqlCommand(strSQL, cnn)
            ' objP is read in (name, value) pairs: "@A", 1, "@B", 2 binds @A = 1 and @B = 2. A
            ' trailing name with no value is skipped by the Length - 2 bound.
            For i As Integer = 0 To objP.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(objP(i)), objP(i + 1))
            Next
            Using dap As New MySqlDataAdapter(cmd)
                dap.Fill(dtb)
            End Using
        End Using
        Return dtb
    End Function

    Friend Sub subInitGrid(ByVal dgv As DataGridView)
        With dgv
            .ReadOnly = True
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .MultiSelect = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .StandardTab = True
            .BackgroundColor = SystemColors.Window
        End With
    End Sub

    ''' <summary>表を一覧に出し、列見出しを付ける（見出し "" の列は隠す）。最終列は幅いっぱい。</summary>
    Friend Sub subSetGrid(ByVal dgv As DataGridView, ByVal dtb As DataTable, ByVal ParamArray strHead() As String)
        ' Rows and columns are dropped first, so each search rebuilds the grid to the new table's
        ' shape.
        dgv.Rows.Clear()
        dgv.Columns.Clear()
        For i As Integer = 0 To dtb.Columns.Count - 1
            Dim col As New DataGridViewTextBoxColumn
            With col
                ' strHead needs at least one entry per table column, or this index fails.
                .HeaderText = strHead(i)
                .Visible = (strHead(i) <> "")
                .ValueType = dtb.Columns(i).DataType
                .SortMode = DataGridViewColumnSortMode.NotSortable
                ' Every column sizes to its contents, except the last, which takes the remaining
                ' width.
                .AutoSizeMode = If(i = dtb.Columns.Count - 1, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.AllCells)
                ' Non-string columns such as numbers and decimals are right-aligned.
                If .ValueType IsNot GetType(String) Then .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With
            dgv.Columns.Add(col)
        Next
        For Each r As DataRow In dtb.Rows
            ' Values are copied into unbound rows. Later changes to dtb do not reach the grid.
            dgv.Rows.Add(r.ItemArray)
        Next
        ' The current cell can't sit in a hidden column. When the first heading is empty, the
        ' cursor starts in column 1.
        If dgv.Rows.Count > 0 Then dgv.CurrentCell = dgv.Rows(0).Cells(If(strHead(0) = "", 1, 0))
    End Sub

    Friend Sub subSetFormat(ByVal dgv As DataGridView, ByVal strFormat As String, ByVal ParamArray intCol() As Integer)
        For Each i As Integer In intCol
            dgv.Columns(i).DefaultCellStyle.Format = strFormat
            ' A pattern containing "/" is taken as a date layout and gets a fixed width of 90
            ' instead of auto-sizing.
            If strFormat.Contains("/") Then
                dgv.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                dgv.Columns(i).Width = 90
            End If
        Next
    End Sub

    ''' <summary>数字入力欄：数字と制御文字以外は受け付けない。</summary>
    Friend Sub subNumKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Control characters such as Backspace pass through, so the box can still be edited.
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    ''' <summary>数字入力欄の値（"/" は除く、空は 0）。</summary>
    Friend Function fncNum(ByVal txt As TextBox) As Long
        ' For example, "12/34" becomes 1234, and an empty box becomes 0.
        Return CLng(Val(txt.Text.Replace("/", "")))
    End Function

    ''' <summary>履歴の店舗：固定の処理店舗、無ければ入力店舗、どちらも無ければ 0（全店）。</summary>
    Friend Function fnc履歴店舗(ByVal intSyoriTenpo As Integer, ByVal intMyTenpo As Integer) As Integer
        ' Traced: (5, 3) gives 5, (0, 3) gives 3, (99999, 3) gives 3, and (0, -1) gives 0.
        If intSyoriTenpo > 0 AndAlso intSyoriTenpo <> 99999 Then Return intSyoriTenpo
        Return Math.Max(intMyTenpo, 0)
    End Function

End Module
