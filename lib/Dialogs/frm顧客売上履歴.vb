Namespace frm顧客売上履歴
    ''' <summary>顧客売上履歴（その顧客の売上明細を新しい順に）</summary>
    Public Class mFrm顧客売上履歴

        Public Property CommDB As clsCommDB.mclsCommDB
        Public Property lngCCD As Long
        Public Property intSyohnTenpoLock As Integer
        Public Property intSyoriTenpo As Integer
        Public Property intMyTenpo As Integer

        Public Sub New()
            InitializeComponent()
            subInitGrid(dgvList)
        End Sub

        Private Sub mFrm顧客売上履歴_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
            ' Val turns a non-numeric company setting into 0 instead of raising an error.
            Dim intKaisya As Integer = CInt(Val(CommDB.Xml初期設定.Xml会社))
            ' The store filter comes from the fixed processing store or the entry store. 0 lists
            ' every store.
            Dim intTenpo As Integer = fnc履歴店舗(intSyoriTenpo, intMyTenpo)
            ' The customer name is read without a DELDATE condition, so a deleted customer is
            ' still named in the title.
            Dim dtbNM As DataTable = fncGetTable(CommDB.mcnnMate, "SELECT NM FROM KMF WHERE KAISYA = @KAISYA AND CCD = @CCD",
                "@KAISYA", intKaisya, "@CCD", lngCCD)
            lblTitle.Text = "顧客：" & lngCCD.ToString & "  " & If(dtbNM.Rows.Count > 0, dtbNM.Rows(0)(0).ToString, "") &
                "    店舗：" & If(intTenpo = 0, "全店", intTenpo.ToString)

            ' The product name comes from the SYOHN row of store 0 when intSyohnTenpoLock is 1,
            ' otherwise from the row of the line's own store. NVL falls back to the name stored on
            ' the line when no product row matches.
            Dim strSQL As String = "SELECT A.DDATE, A.TENPO, A.DENP, DECODE(A.KUBN, 1, '売上', '返品') AS KUBN_NM, A.JAN, A.KOSU," &
                " DECODE(A.TAXKUBN, 0, A.URKIN, A.URKINS) AS URKIN_N, DECODE(A.TAXKUBN, 0, A.URKEI, A.URKEIS) AS URKEI_N, NVL(B.NM, A.NM) AS JAN_NM" &
                " FROM URTZM A LEFT JOIN SYOHN B ON B.KAISYA = A.KAISYA AND B.CD = A.JAN AND B.TENPO = " &
                If(intSyohnTenpoLock = 1, "0", "A.TENPO") &
                " WHERE A.KAISYA = @KAISYA AND A.CCD = @CCD AND A.BGYO = 0 AND A.DELDATE = 0"
            ' Without a store, the query covers the customer's slips in every store.
            If intTenpo <> 0 Then strSQL &= " AND A.TENPO = @TENPO"
            strSQL &= " ORDER BY A.DDATE DESC, A.DENP DESC, A.GYO"
            Dim dtb As DataTable = fncGetTable(CommDB.mcnnMate, strSQL, "@KAISYA", intKaisya, "@CCD", lngCCD, "@TENPO", intTenpo)
            ' The JAN column sits at index 4, so quantity, price and amount move to 5, 6 and 7 in
            ' the formats below.
            subSetGrid(dgvList, dtb, "売上日", "店舗", "伝票番号", "区分", "JANコード", "数量", "単価", "金額", "商品名")
            subSetFormat(dgvList, "0000/00/00", 0)
            subSetFormat(dgvList, "#,0.###", 5)
            subSetFormat(dgvList, "#,0", 6, 7)
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            ' Enter closes the form too, because there is nothing to select or confirm here.
            If keyData = Keys.Escape OrElse keyData = Keys.Enter Then
                Me.Close()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
            Me.Close()
        End Sub

        Private Sub mFrm顧客売上履歴_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            Me.Owner = Nothing      ' 閉じたら親を外す（Mono の終了時ファイナライザ対策）
        End Sub

    End Class
End Namespace
