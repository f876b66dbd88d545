Namespace frmDENP_Get
    ''' <summary>伝票検索（登録済みの有効な売上伝票）</summary>
    Public Class frmDENP_Get

        ''' <summary>
        ''' Must be set by the caller before the form is shown, because showing runs the search at
        ''' once.
        ''' </summary>
        Public mcnnMate As MySqlConnection

        Public gintInMode As Integer
        Public gintInDenpNo As Integer
        Public gintInIKaisya As Integer
        ''' <summary>
        ''' 1 selects 売上 and 2 selects 返品; 0 leaves the kind unfiltered and the title plain.
        ''' </summary>
        Public gintIn区分 As Integer
        ''' <summary>
        ''' When non-zero, it keeps only slips with S_DATE on or before this value.
        ''' </summary>
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public glngIn担当者 As Long
        Public gintIn伝票番号 As Integer
        Public glngIn顧客 As Long

        ''' <summary>
        ''' True only after subPick, so the gintOut fields are meaningful only when this is True.
        ''' </summary>
        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut伝票日付 As Integer
        Public gintOut店舗 As Integer
        Public gintOut伝票番号 As Integer
        Public glngOut顧客 As Long
        Public gintOutレジ番号 As Integer

        Public Sub New()
            InitializeComponent()
            subInitGrid(dgvList)
        End Sub

        ''' <summary>
        ''' On each showing the result flag is reset, the condition boxes are filled from the inputs
        ''' (0 shows blank), and the search runs immediately.
        ''' </summary>
        Private Sub frmDENP_Get_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then
                Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
                Exit Sub
            End If
            gblnOutFlag = False
            Me.Text = "伝票検索" & If(gintIn区分 = 1, "（売上）", If(gintIn区分 = 2, "（返品）", ""))
            ' A yyyymmdd integer such as 12345678 is shown as 1234/56/78.
            txtDDate.Text = If(gintIn伝票日付 = 0, "", Format(gintIn伝票日付, "0000/00/00"))
            txtTenpo.Text = If(gintIn店舗 = 0, "", gintIn店舗.ToString)
            txtDenp.Text = If(gintIn伝票番号 = 0, "", gintIn伝票番号.ToString)
            txtKyaku.Text = If(glngIn顧客 = 0, "", glngIn顧客.ToString)
            subList()
        End Sub

        ''' <summary>条件（0 は指定なし、処理日付は以前の日付すべて）に合う伝票の集計レコードを新しい順に表示する。</summary>
        Private Sub subList()
            ' The base query keeps only rows with GYO 1, DKUBN 0 and DELDATE 0 for the company.
            ' The customer name falls back to a space when no KMF row matches.
            Dim strSQL As String = "SELECT G.KUBN, DECODE(G.KUBN, 1, '売上', '返品') AS KUBN_NM, G.DDATE, G.TENPO, G.REGNO, G.DENP," &
                " G.CCD, NVL(D.NM, ' ') AS KMF_NM, G.TANTO, NVL(G.DATA2, 0) AS TKOSU, NVL(G.DATA3, 0) AS TURIAGE" &
                " FROM URTZT G LEFT JOIN KMF D ON D.KAISYA = G.KAISYA AND D.CCD = G.CCD" &
                " WHERE G.KAISYA = @KAISYA AND G.GYO = 1 AND G.DKUBN = 0 AND G.DELDATE = 0"
            ' Each optional filter is appended only when its value is non-zero. The parameter list
            ' below always supplies every name, but only the appended ones appear in the SQL.
            If gintIn区分 <> 0 Then strSQL &= " AND G.KUBN = @KUBN"
            If gintIn処理日付 <> 0 Then strSQL &= " AND G.S_DATE <= @S_DATE"
            If glngIn担当者 <> 0 Then strSQL &= " AND G.TANTO = @TANTO"
            ' The condition boxes are read on every search, so the user's edits replace the
            ' initial inputs.
            If fncNum(txtDDate) <> 0 Then strSQL &= " AND G.DDATE = @DDATE"
            If fncNum(txtTenpo) <> 0 Then strSQL &= " AND G.TENPO = @TENPO"
            If fncNum(txtDenp) <> 0 Then strSQL &= " AND G.DENP = @DENP"
            If fncNum(txtKyaku) <> 0 Then strSQL &= " AND G.CCD = @CCD"
            ' Newest slip date first; within a date, stores ascend and slip numbers descend.
            strSQL &= " ORDER BY G.DDATE DESC, G.TENPO, G.DENP DESC"
            Dim dtb As DataTable = fncGetTable(mcnnMate, strSQL, "@KAISYA", gintInIKaisya, "@KUBN", gintIn区分, "@S_DATE", gintIn処理日付,
                "@TANTO", glngIn担当者, "@DDATE", fncNum(txtDDate), "@TENPO", fncNum(txtTenpo), "@DENP", fncNum(txtDenp), "@CCD", fncNum(txtKyaku))
            ' Captions follow the SELECT order, with the first column left blank. Column 2 is
            ' DDATE, and columns 9 and 10 are the quantity and amount.
            subSetGrid(dgvList, dtb, "", "区分", "伝票日付", "店舗", "レジ", "伝票番号", "顧客", "顧客名", "担当者", "数量", "金額")
            subSetFormat(dgvList, "0000/00/00", 2)
            subSetFormat(dgvList, "#,0", 9, 10)
            Me.ActiveControl = dgvList
        End Sub

        Private Sub subPick()
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            With dgvList.CurrentRow
                ' Cell indexes follow the SELECT order: 0 KUBN, 2 DDATE, 3 TENPO, 4 REGNO, 5 DENP,
                ' 6 CCD.
                gintOut区分 = CInt(.Cells(0).Value)
                gintOut伝票日付 = CInt(.Cells(2).Value)
                gintOut店舗 = CInt(.Cells(3).Value)
                gintOutレジ番号 = CInt(.Cells(4).Value)
                gintOut伝票番号 = CInt(.Cells(5).Value)
                glngOut顧客 = CLng(.Cells(6).Value)
            End With
            gblnOutFlag = True
            ' Setting DialogResult closes the modal dialog.
            Me.DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                gblnOutFlag = False
                Me.DialogResult = DialogResult.Cancel
                Return True
            ElseIf keyData = Keys.Enter Then
                ' Enter clicks a focused button, re-searches from a condition box, and otherwise
                ' picks the grid row. Returning True consumes the key so the grid does not move
                ' down a row.
                If TypeOf Me.ActiveControl Is Button Then
                    CType(Me.ActiveControl, Button).PerformClick()
                ElseIf TypeOf Me.ActiveControl Is TextBox Then
                    subList()
                Else
                    subPick()
                End If
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            If e.RowIndex >= 0 Then subPick()
        End Sub

        Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
            subList()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subPick()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            gblnOutFlag = False
            Me.DialogResult = DialogResult.Cancel
        End Sub

        ''' <summary>
        ''' txtDDate is left out here, so slashes can still be typed in the date box.
        ''' </summary>
        Private Sub txtCond_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtTenpo.KeyPress, txtDenp.KeyPress, txtKyaku.KeyPress
            subNumKeyPress(sender, e)
        End Sub

    End Class
End Namespace
