'************************************************************************************************
'*　フォーム名      ：frmYA0501_設定
'*　機能          　 ：画面設定(画面項目1～10の定義 gudt項目Data。プリンタ名(0)は設定ファイルのまま)
'************************************************************************************************
Public Class frmYA0501_設定

    '行は gudt項目Data(1～10)、列1～9は 項目 の並び(名称,レベル,初期化,ﾀﾌﾞ順,ﾀﾌﾞｽﾄｯﾌﾟ,ﾌｫｰｶｽ,初期値,ﾒﾓ1,ﾒﾓ2)
    Private ReadOnly mstr項目() As String = {"", "区分", "納品書印刷", "店舗", "顧客", "客層", "担当者", "備考", "レジ番号", "売上日付", "伝票番号"}
    ''' <summary>
    ''' Column captions, indexed the same as the grid columns and used in error messages; column 0
    ''' is the read-only item label.
    ''' </summary>
    Private ReadOnly mstr列() As String = {"項目", "項目名", "レベル", "初期化", "ﾀﾌﾞ順", "ﾀﾌﾞｽﾄｯﾌﾟ", "ﾌｫｰｶｽ", "初期値", "メモ1", "メモ2"}

    Private Sub frmYA0501_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One width per entry of mstr列. The last width is overridden by the Fill mode set below.
        Dim intWidth() As Integer = {80, 100, 55, 55, 55, 75, 55, 70, 300, 50}
        For intC As Integer = 0 To mstr列.Length - 1
            dgv項目.Columns.Add("col" & intC, mstr列(intC))
            dgv項目.Columns(intC).Width = intWidth(intC)
            ' Sorting is disabled so that grid row intI-1 always stays item intI, which sub確定 and
            ' sub入力エラー rely on.
            dgv項目.Columns(intC).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dgv項目.Columns(0).ReadOnly = True
        dgv項目.Columns(0).DefaultCellStyle.BackColor = SystemColors.Control
        dgv項目.Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        For intI As Integer = 1 To 10
            With gudt項目Data(intI)
                ' Appending "" turns unset strings into empty cells. Row intI-1 is filled from
                ' gudt項目Data(intI).
                dgv項目.Rows.Add(mstr項目(intI), .strName & "", .intLevel.ToString, .intInit.ToString, .intIndex.ToString,
                                 .intTabStop.ToString, .intFocus.ToString, .strNewSet & "", .strMemo1 & "", .strMemo2 & "")
            End With
        Next
    End Sub

    Private Sub frmYA0501_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F12 Then
            e.Handled = True
            sub確定()
        End If
    End Sub

    Private Sub btn確定_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn確定.Click
        sub確定()
    End Sub

    '全行を検査してから gudt項目Data へ戻す(1か所でも誤りがあれば何も変えない)
    Private Sub sub確定()
        Dim udtW(10) As 項目
        Dim strV(9) As String
        Dim intV(6) As Integer

        ' Commits the cell being edited, so its typed text is included in the checks.
        dgv項目.EndEdit()
        For intI As Integer = 1 To 10
            For intC As Integer = 1 To 9
                ' strV(1) to strV(9) hold the row's cells in the same order as the 項目 fields;
                ' index 0 is unused.
                strV(intC) = CStr(dgv項目.Rows(intI - 1).Cells(intC).Value & "")
                '設定ファイルは1項目を「,」区切りの1行で持つ
                If strV(intC).Contains(",") Then
                    sub入力エラー(intI, intC, "「,」は使えません。")
                    Exit Sub
                End If
            Next
            ' Columns 2 to 6 (レベル to ﾌｫｰｶｽ) must parse as Integer. intV(0) serves only as scratch
            ' for the initial-value check below.
            For intC As Integer = 2 To 6
                If Not Integer.TryParse(strV(intC), intV(intC)) Then
                    sub入力エラー(intI, intC, "整数を入力してください。")
                    Exit Sub
                End If
            Next
            '区分(リスト位置)・納品書印刷(0/1)は数値、売上日付は空白(0)か数値で読まれる
            If (intI <= 2 OrElse (intI = 9 AndAlso strV(7).Trim <> "")) AndAlso Not Integer.TryParse(strV(7), intV(0)) Then
                sub入力エラー(intI, 7, "整数を入力してください。")
                Exit Sub
            End If
            With udtW(intI)
                .strName = strV(1)
                .intLevel = intV(2)
                .intInit = intV(3)
                .intIndex = intV(4)
                .intTabStop = intV(5)
                .intFocus = intV(6)
                ' 初期値 and メモ1 are trimmed on both sides, but メモ2 only at the end.
                .strNewSet = strV(7).Trim
                .strMemo1 = strV(8).Trim
                .strMemo2 = strV(9).TrimEnd
            End With
        Next
        ' Element 0 is not in the grid, so it is carried over unchanged before the whole array is
        ' replaced in one assignment.
        udtW(0) = gudt項目Data(0)
        gudt項目Data = udtW
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub sub入力エラー(ByVal intI As Integer, ByVal intC As Integer, ByVal strMsg As String)
        ' The message names the item and the column, and the offending cell is then selected so
        ' the user can correct it directly.
        MessageBox.Show(mstr項目(intI) & " の " & mstr列(intC) & " : " & strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        dgv項目.Focus()
        dgv項目.CurrentCell = dgv項目.Rows(intI - 1).Cells(intC)
    End Sub

    Private Sub frmYA0501_設定_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Owner = Nothing      ' 閉じたら親を外す（Mono のファイナライザ対策）
    End Sub

End Class
