''' <summary>
''' Builds a printed receipt with ActiveReports from the shared table gdtbPrint, with slips nested
''' under five group levels (KUBN, TENPO, KMF_NM, DDATE, DENP). DataInitialize sets up the groups,
''' page counters, heading labels and unbound fields, and resets the row cursor. FetchData then
''' feeds one gdtbPrint row per call into those fields. Detail_Format and the GroupHeader5 handlers
''' share two counters that force a page break after every 12 detail lines and number lines across a
''' slip's pages. Header and footer BeforePrint handlers hide page numbers, customer, discount and
''' tax parts that have nothing to show.
''' </summary>
Public Class rptReceipt

    ''' <summary>
    ''' Detail lines printed on the current page; Detail_Format forces a page break when it reaches
    ''' 12, and it restarts at 0 after each break and after each slip header.
    ''' </summary>
    Dim mintLineCnt As Integer = 0
    ''' <summary>
    ''' Line number shown in txtLINE; it keeps counting across pages of the same slip and restarts
    ''' only on a slip's first page.
    ''' </summary>
    Dim mintLineGyo As Integer = 0
    ''' <summary>
    ''' Index of the next gdtbPrint row for FetchData to read.
    ''' </summary>
    Dim mintI As Integer = 0



    Dim mRow_Main As DataRow


#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeReport()
    End Sub


#End Region

    ''' <summary>
    ''' Runs before any FetchData call, so the fields added here exist when FetchData writes to
    ''' them, and the row cursor starts again from 0 on each run.
    ''' </summary>
    Private Sub rptReceipt_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '====================================
        '伝票切替は、新規ページに出力２
        '行数切替は、１２行目で切替
        '====================================

        With GroupHeader1
            'グループ化する元々のデータ・フィールド
            .DataField = "KUBN"
            '現在のグループを同じページまたは列上に保持するには
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            '現在のグループとその中にある最初のデータ・レコードを
            '同じページまたは列上に保持するには
            .KeepTogether = True
            '新規ページまたは列を挿入するには
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            'レポートがページ送りされてこのグループを続ける場合にグループ・ヘッダを再出力するには
            '　None    リピートしない 
            '　Repeat  １ページ毎に印字  
            '　Group   グループ毎に印字
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With GroupHeader2
            'グループ化する元々のデータ・フィールド
            .DataField = "TENPO"
            '現在のグループを同じページまたは列上に保持するには
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            '現在のグループとその中にある最初のデータ・レコードを
            '同じページまたは列上に保持するには
            .KeepTogether = True
            '新規ページまたは列を挿入するには
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            'レポートがページ送りされてこのグループを続ける場合にグループ・ヘッダを再出力するには
            '　None    リピートしない 
            '　Repeat  １ページ毎に印字  
            '　Group   グループ毎に印字
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With
        '売上高がなくなる対応
        With GroupHeader3
            'グループ化する元々のデータ・フィールド
            .DataField = "KMF_NM"
            '現在のグループを同じページまたは列上に保持するには
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            '現在のグループとその中にある最初のデータ・レコードを
            '同じページまたは列上に保持するには
            .KeepTogether = True
            '新規ページまたは列を挿入するには
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            'レポートがページ送りされてこのグループを続ける場合にグループ・ヘッダを再出力するには
            '　None    リピートしない 
            '　Repeat  １ページ毎に印字  
            '　Group   グループ毎に印字
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        ' Unlike the three outer groups, whose headers use RepeatStyle.All, the date header uses
        ' OnPageIncludeNoDetail.
        With GroupHeader4
            'グループ化する元々のデータ・フィールド
            .DataField = "DDATE"
            '現在のグループを同じページまたは列上に保持するには
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            '現在のグループとその中にある最初のデータ・レコードを
            '同じページまたは列上に保持するには
            .KeepTogether = True
            '新規ページまたは列を挿入するには
            .NewPage = DataDynamics.ActiveReports.NewPage.None

            'レポートがページ送りされてこのグループを続ける場合にグループ・ヘッダを再出力するには
            '　None    リピートしない 
            '　Repeat  １ページ毎に印字  
            '　Group   グループ毎に印字
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        ' Slip level: NewPage.Before starts each DENP slip on a fresh page, and KeepTogether False
        ' lets a slip longer than one page flow onto following pages.
        With GroupHeader5
            'グループ化する元々のデータ・フィールド
            .DataField = "DENP"
            '現在のグループを同じページまたは列上に保持するには
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.FirstDetail
            '現在のグループとその中にある最初のデータ・レコードを
            '同じページまたは列上に保持するには
            .KeepTogether = False
            '新規ページまたは列を挿入するには
            .NewPage = DataDynamics.ActiveReports.NewPage.Before

            'レポートがページ送りされてこのグループを続ける場合にグループ・ヘッダを再出力するには
            '　None    リピートしない 
            '　Repeat  １ページ毎に印字  
            '　Group   グループ毎に印字
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With


        ' With SummaryRunning.Group, PageCount gives the running page number within the current
        ' slip; it restarts at 1 for each slip.
        With txtPageNum
            .SummaryGroup = "GroupHeader5"
            'このグループ内のレコードを再計算して、集計値またはカウント値を
            'グループ毎にリセットするには(グループ集計)
            '　None     　しない 
            '　Page    　ページ毎にリセット
            '　Report     レポート毎にリセット
            '　Group   　グループ毎にリセット
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            'レポート(グループ集計)中において、印字を行う範囲の指定
            '　None      印字しない 
            '　Group     現在のグループのみ
            '　All       グループ内の全レコード
            '　PageGroup 現在のページ内にある現在のグループのみ
            '　PageAll   現在のページ内にあるグループ内の全レコード
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        ' With no running summary, PageCount gives the slip's total page count, which
        ' GroupHeader5_BeforePrint tests to decide whether page numbers appear.
        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            'このグループ内のレコードを再計算して、集計値またはカウント値を
            'グループ毎にリセットするには(グループ集計)
            '　None     　しない 
            '　Page    　ページ毎にリセット
            '　Report     レポート毎にリセット
            '　Group   　グループ毎にリセット
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            'レポート(グループ集計)中において、印字を行う範囲の指定
            '　None      印字しない 
            '　Group     現在のグループのみ
            '　All       グループ内の全レコード
            '　PageGroup 現在のページ内にある現在のグループのみ
            '　PageAll   現在のページ内にあるグループ内の全レコード
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        '印刷日時
        lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        'Added 2011/05/02 帳票タイトル
        With gobjSystem
            ' Company name, address, phone and fax all come from the first mudtSYSTM entry.
            lblCompany.Text = .mudtSYSTM(0).mstrNM
            lblAddress1.Text = .mudtSYSTM(0).mstrADDR1
            lblAddress2.Text = .mudtSYSTM(0).mstrADDR2
            lblTel.Text = "TEL " & .mudtSYSTM(0).mstrTEL
            lblFax.Text = "FAX " & .mudtSYSTM(0).mstrFAX
        End With

        'Added 2011/05/08
        If gblnBumonIsCode = True Then
            ' Headings cover both products and departments, because FetchData prints the
            ' department in the product columns for rows whose JAN is 0.
            lblH18.Text = "商品/部門 コード"
            lblH17.Text = "商品/部門 名称"
        End If

        ' Unbound fields filled per record by FetchData instead of being read directly from a
        ' bound data source.
        Fields.Add("JAN")
        Fields.Add("JAN_NM")
        Fields.Add("HINBAN")
        Fields.Add("COLOR")
        Fields.Add("SSIZE")

        mintI = 0

    End Sub

    Private Sub rptReceipt_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' Past the last row, EOF ends the report; with an empty table Rows.Count - 1 is -1, so the
        ' first call already returns EOF.
        If mintI > gdtbPrint.Rows.Count - 1 Then
            eArgs.EOF = True
        Else

            ' A JAN of 0 marks a department-level row: the department code and its name from
            ' gdtbBUMON fill the product columns, and the product number, color and size are left
            ' blank.
            If CLng(gdtbPrint.Rows(mintI).Item("JAN")) = 0 Then
                Fields("JAN").Value = gdtbPrint.Rows(mintI).Item("BUMON")
                Fields("JAN_NM").Value = fncGetNM_MyTable(gdtbBUMON, gdtbPrint.Rows(mintI).Item("BUMON"))
                Fields("HINBAN").Value = ""
                Fields("COLOR").Value = ""
                Fields("SSIZE").Value = ""


            Else
                Fields("JAN").Value = gdtbPrint.Rows(mintI).Item("JAN")
                Fields("JAN_NM").Value = gdtbPrint.Rows(mintI).Item("JAN_NM")
                Fields("HINBAN").Value = gdtbPrint.Rows(mintI).Item("HINBAN")

                ' With gblnColorNameType off, the stored color value is looked up in gdtbCOLOR;
                ' with it on, the stored value is printed as is.
                If Not gblnColorNameType Then

                    Fields("COLOR").Value = fncGetNM_MyTable(gdtbCOLOR, gdtbPrint.Rows(mintI).Item("COLOR"))                                                            'Modified 2012/05/10
                Else
                    Fields("COLOR").Value = gdtbPrint.Rows(mintI).Item("COLOR")
                End If

                If Not gblnSizeNameType Then

                    ' Val turns a non-numeric size into 0 before CInt, so the lookup always gets
                    ' an integer.
                    Fields("SSIZE").Value = fncGetSIZE_NM(6, CInt(Val(gdtbPrint.Rows(mintI).Item("SSIZE"))), 0)                                                               'Modified 2012/05/10
                Else
                    Fields("SSIZE").Value = gdtbPrint.Rows(mintI).Item("SSIZE")
                End If
            End If

            ' The cursor moves on only after a row is consumed, and EOF False tells the engine
            ' that this call supplied a record.
            mintI = mintI + 1
            eArgs.EOF = False

        End If

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        mintLineCnt = mintLineCnt + 1
        mintLineGyo = mintLineGyo + 1
        txtLINE.Value = mintLineGyo

        If mintLineCnt < 12 Then
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.None
        Else
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.After
            mintLineCnt = 0
        End If

    End Sub

    Private Sub GroupHeader5_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.AfterPrint

        ' A slip header printed at the top of a page starts a fresh 12-line count for that page.
        mintLineCnt = 0
        '改ページで繰り返すヘッダーでは行番号を続ける
        If CInt(txtPageNum.Text) = 1 Then mintLineGyo = 0

    End Sub

    Private Sub GroupHeader5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint

        '2組ページ数以外はページ数を印刷しない
        If 2 > CInt(txtPageTotal.Text) Then
            txtPageTotal.Visible = False
            txtPageNum.Visible = False
            lblHifun.Visible = False
        Else
            txtPageTotal.Visible = False
            txtPageNum.Visible = True
            lblHifun.Visible = True
        End If

        '顧客が"0"なら印字しない
        If txtKokyaku.Text = "0" Then
            txtKokyaku.Visible = False
            lblKokyaTitle.Visible = False
        Else
            txtKokyaku.Visible = True
            lblKokyaTitle.Visible = True
        End If

    End Sub

    Private Sub GroupFooter5_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint

        '小計値引が"0"なら印字しない
        If txtNEBK.Text <> "0" Then
            shp小計値引.Visible = True
            lbl小計値引.Visible = True
            txtNEBK.Visible = True
        Else
            shp小計値引.Visible = False
            lbl小計値引.Visible = False
            txtNEBK.Visible = False
        End If

        '消費税が"0"なら印字しない
        If txtTAX.Text <> "0" Then
            Line消費税1.Visible = True
            Line消費税2.Visible = True
            Line消費税3.Visible = True
            lbl消費税.Visible = True
            txtTAX.Visible = True
        Else
            Line消費税1.Visible = False
            Line消費税2.Visible = False
            Line消費税3.Visible = False
            lbl消費税.Visible = False
            txtTAX.Visible = False

        End If

    End Sub

End Class
