Namespace frmMs_Get
    ''' <summary>マスタ検索（店舗・部門・仕入先・客層・担当者・得意先）</summary>
    Public Class frmMs_Get

        ''' <summary>
        ''' The master kind: 3, 5, 8, 13, 14 and 22 are handled, and any other value makes subList
        ''' throw.
        ''' </summary>
        Public mintInMaster As Integer
        ''' <summary>
        ''' Used only for kind 13, as the MAIN key in SNAME; the value 20 titles the form 客層.
        ''' </summary>
        Public mintInMasterSub As Integer
        Public mintInKaisya As Integer
        ''' <summary>
        ''' When True, the range panel is shown and the key is limited by a BETWEEN on From and To;
        ''' Cond2 works the same way.
        ''' </summary>
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long

        Public mblnOutFlag As Boolean
        ''' <summary>
        ''' mlngOutCD and mstrOutNM are reset on each showing and are filled only together with
        ''' mblnOutFlag.
        ''' </summary>
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private mobjCommDB As clsCommDB.mclsCommDB

        Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
            InitializeComponent()
            mobjCommDB = objCommDB
            subInitGrid(dgvList)
        End Sub

        ''' <summary>
        ''' The range boxes are filled with the input values, and a 0 input shows as "0", not blank.
        ''' </summary>
        Private Sub frmMs_Get_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Me.Visible Then
                Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
                Exit Sub
            End If
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            Me.Text = fncMasterNM() & "検索"
            pnlCond1.Visible = mblnInCond1_Flag
            lblCond1.Text = mstrInCond1_Name
            txtFrom1.Text = mlngInCond1_From.ToString
            txtTo1.Text = mlngInCond1_To.ToString
            pnlCond2.Visible = mblnInCond2_Flag
            lblCond2.Text = mstrInCond2_Name
            txtFrom2.Text = mlngInCond2_From.ToString
            txtTo2.Text = mlngInCond2_To.ToString
            subList()
        End Sub

        Private Function fncMasterNM() As String
            Select Case mintInMaster
                Case 3 : Return "店舗"
                Case 5 : Return "部門"
                Case 8 : Return "仕入先"
                Case 13 : Return If(mintInMasterSub = 20, "客層", "名称")
                Case 14 : Return "担当者"
                Case 22 : Return "得意先"
            End Select
            Return "マスタ"
        End Function

        ''' <summary>範囲内の有効なコードと名称を一覧表示する。</summary>
        Private Sub subList()
            ' The key column name differs by table and is reused in the range filters and ORDER
            ' BY.
            Dim strCD As String = "CD"
            Dim strSQL As String
            Select Case mintInMaster
                Case 3 : strSQL = "SELECT CD, NM FROM TENPO WHERE KAISYA = @KAISYA"
                ' Only BUMON, TANTO and KMF also require DELDATE 0.
                Case 5 : strSQL = "SELECT CD, NM FROM BUMON WHERE KAISYA = @KAISYA AND DELDATE = 0"
                Case 8 : strSQL = "SELECT CD, NM FROM SIIRE WHERE KAISYA = @KAISYA"
                Case 13
                    strCD = "SUB"
                    strSQL = "SELECT SUB, NM FROM SNAME WHERE KAISYA = @KAISYA AND MAIN = @MAIN"
                Case 14 : strSQL = "SELECT CD, NM FROM TANTO WHERE KAISYA = @KAISYA AND DELDATE = 0"
                Case 22
                    strCD = "CCD"
                    strSQL = "SELECT CCD, NM FROM KMF WHERE KAISYA = @KAISYA AND DELDATE = 0"
                Case Else
                    ' An unsupported kind throws before any query is run.
                    Throw New ArgumentOutOfRangeException("mintInMaster", mintInMaster, "未対応のマスタ")
            End Select
            ' BETWEEN is inclusive, so From 100 To 199 includes both 100 and 199.
            If mblnInCond1_Flag Then strSQL &= " AND " & strCD & " BETWEEN @FROM1 AND @TO1"
            If mblnInCond2_Flag Then strSQL &= " AND " & strCD & " BETWEEN @FROM2 AND @TO2"
            strSQL &= " ORDER BY " & strCD

            ' Every parameter is always passed; @MAIN appears in the SQL only for kind 13.
            Dim dtb As DataTable = fncGetTable(mobjCommDB.mcnnMate, strSQL, "@KAISYA", mintInKaisya, "@MAIN", mintInMasterSub,
                "@FROM1", fncNum(txtFrom1), "@TO1", fncNum(txtTo1), "@FROM2", fncNum(txtFrom2), "@TO2", fncNum(txtTo2))
            subSetGrid(dgvList, dtb, "コード", "名称")
            Me.ActiveControl = dgvList
        End Sub

        Private Sub subPick()
            If dgvList.CurrentRow Is Nothing Then Exit Sub
            mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            mstrOutNM = dgvList.CurrentRow.Cells(1).Value.ToString
            mblnOutFlag = True
            Me.DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' Enter clicks a focused button, re-searches from a range box, and otherwise picks the
            ' grid row. The key is consumed so the grid cursor stays put.
            If keyData = Keys.Escape Then
                mblnOutFlag = False
                Me.DialogResult = DialogResult.Cancel
                Return True
            ElseIf keyData = Keys.Enter Then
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

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            subPick()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            mblnOutFlag = False
            Me.DialogResult = DialogResult.Cancel
        End Sub

        ''' <summary>
        ''' All four range boxes share the numeric key filter used by the other dialogs.
        ''' </summary>
        Private Sub txtRange_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtFrom1.KeyPress, txtTo1.KeyPress, txtFrom2.KeyPress, txtTo2.KeyPress
            subNumKeyPress(sender, e)
        End Sub

    End Class
End Namespace
