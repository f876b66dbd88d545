Namespace frmSyohn_Get
    ''' <summary>商品検索（店舗の有効な商品を商品名で絞り込む）</summary>
    Public Class frmSyohn_Get

        Public mintInKaisya As Integer
        Public mintInTenpo As Integer
        ''' <summary>
        ''' Picks the columns that subList selects: True lists the name columns COLOR and SSIZE,
        ''' False the number columns COLONO and SIZENO.
        ''' </summary>
        Public mblnInColorNameType As Boolean
        Public mblnInSizeNameType As Boolean
        ''' <summary>True: 商品名の条件を消して表示する。False: 前回の条件のまま表示する。</summary>
        Public mbln初期表示 As Boolean

        ''' <summary>
        ''' mblnOutFlag turns True only in subPick. mlngOutCD then holds the first column (CD) of
        ''' the chosen row. Both are cleared at each showing.
        ''' </summary>
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long

        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            InitializeComponent()
            mobjCommDB = objCommDB
            ' The grid is set up once here. subList only rebuilds its columns and rows on every
            ' search.
            subInitGrid(dgvList)
        End Sub

        Private Sub frmSyohn_Get_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then
                Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
                Exit Sub
            End If
            ' Outputs are reset before listing, so a search closed with Escape or Cancel never
            ' reports the previous pick.
            mblnOutFlag = False
            mlngOutCD = 0
            If mbln初期表示 Then txtNM.Text = ""
            subList()
        End Sub

        Private Sub subList()
            Dim strSQL As String = "SELECT CD, NM, HINBAN"
            strSQL &= If(mblnInColorNameType, ", COLOR", ", COLONO")
            strSQL &= If(mblnInSizeNameType, ", SSIZE", ", SIZENO")
            strSQL &= " FROM SYOHN WHERE KAISYA = @KAISYA AND TENPO = @TENPO AND DELDATE = 0"
            ' The NM condition is appended only when the box has text, as LIKE '%text%' ("シャツ"
            ' matches any name containing it). An empty box lists every live product of the
            ' company and store, ordered by CD.
            If txtNM.Text.Trim <> "" Then strSQL &= " AND NM LIKE @NM"
            strSQL &= " ORDER BY CD"
            ' @NM is passed even when the SQL has no NM condition.
            Dim dtb As DataTable = fncGetTable(mobjCommDB.mcnnMate, strSQL, "@KAISYA", mintInKaisya, "@TENPO", mintInTenpo,
                "@NM", "%" & txtNM.Text.Trim & "%")
            ' The five headings follow the five selected columns in order, with CD shown as the
            ' JAN code.
            subSetGrid(dgvList, dtb, "JANコード", "商品名", "品番", "カラー", "サイズ")
            ' Focus moves to the list so that Enter (see ProcessCmdKey) picks the current row.
            Me.ActiveControl = dgvList
        End Sub

        Private Sub subPick()
            ' With an empty list there is no current row, so nothing is returned and the dialog
            ' stays open.
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape Then
                mblnOutFlag = False
                Me.DialogResult = DialogResult.Cancel
                Return True
            ElseIf keyData = Keys.Enter Then
                ' Enter is routed by focus. A focused button is clicked, the name box reruns the
                ' search, and any other control (the grid) picks the current row.
                If TypeOf Me.ActiveControl Is Button Then
                    CType(Me.ActiveControl, Button).PerformClick()
                ElseIf Me.ActiveControl Is txtNM Then
                    subList()
                Else
                    subPick()
                End If
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
            ' Double-clicking the header row gives RowIndex -1 and is ignored.
            If e.RowIndex >= 0 Then subPick()
        End Sub

        Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
            subList()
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
