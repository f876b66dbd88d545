' Prints sales slips from the rows of gdtbPrint using ActiveReports in unbound mode.
' DataInitialize nests five groups down to the slip number DENP, which starts each slip on a new
' page. It also sets per-slip page counters, fills the company header and adds the item fields.
' FetchData then supplies one row per call, turning a zero JAN into a department line, while
' Detail_Format numbers the lines and breaks the page after twelve of them. The slip header resets
' the counters and decides whether page numbers show, and the slip footer hides the discount and
' tax rows when their text is "0".
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class rptURTZT2

    ''' <summary>
    ''' Detail lines printed so far on the current page of a slip; Detail_Format resets it at
    ''' twelve, and the slip header resets it on every page.
    ''' </summary>
    Private mintLineCnt As Integer = 0
    ''' <summary>
    ''' Item number shown in txtLINE, which keeps counting across all pages of one slip.
    ''' </summary>
    Private mintLineGyo As Integer = 0
    ''' <summary>
    ''' Index of the next gdtbPrint row that FetchData will read.
    ''' </summary>
    Private mintI As Integer = 0
    Private mRow_Main As DataRow


    Public Sub New()
        MyBase.New()

        '起動時
        InitializeReport()

    End Sub


    Private Sub rptURTZT2_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        ' Bind the fields appropriately so they show real data.

        With Me.GroupHeader1
            .DataField = "KUBN"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With Me.GroupHeader2
            .DataField = "TENPO"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With Me.GroupHeader3
            .DataField = "KMF_NM"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.All
        End With

        With Me.GroupHeader4
            .DataField = "DDATE"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = True
            .NewPage = DataDynamics.ActiveReports.NewPage.None
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        ' Only the slip group forces a page break before itself, and its header repeats on every
        ' page the slip spans, even a page with no detail lines.
        With Me.GroupHeader5
            .DataField = "DENP"
            .GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
            .KeepTogether = False
            .NewPage = DataDynamics.ActiveReports.NewPage.Before
            .RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPageIncludeNoDetail
        End With

        ' Counted with a running total inside each slip, this gives the current page within that
        ' slip.
        With txtPageNum
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.Group
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With
        ' Without a running total this gives the slip's whole page count, which
        ' GroupHeader5_BeforePrint reads to decide whether to show page numbers.
        With txtPageTotal
            .SummaryGroup = "GroupHeader5"
            .SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
            .SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
        End With

        ''日付
        lblDATE.Text = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        With gobjSystem
            ' All header labels come from the first record of the system settings.
            lblCompany.Text = .mudtSYSTM(0).mstrNM
            lblAddress1.Text = .mudtSYSTM(0).mstrADDR1
            lblAddress2.Text = .mudtSYSTM(0).mstrADDR2
            lblTel.Text = "TEL " & .mudtSYSTM(0).mstrTEL
            lblFax.Text = "FAX " & .mudtSYSTM(0).mstrFAX
        End With

        ' FetchData can put a department code in the code column, so the headings are relabelled
        ' to name both kinds.
        If gblnBumonIsCode Then
            lblH18.Text = "商品/部門 コード"
            lblH17.Text = "商品/部門 名称"
        End If

        'JANをセット
        Fields.Add("JAN")
        Fields.Add("JAN_NM")
        Fields.Add("HINBAN")

        'メモ表示
        Me.ShapeMemo.Visible = gblnPrintMemo
        Me.LineMemo.Visible = gblnPrintMemo
        Me.LabelMemo.Visible = gblnPrintMemo
        Me.txtMEMO.Visible = gblnPrintMemo

        'カラー、サイズをセット
        Fields.Add("COLOR")
        Fields.Add("SSIZE")


        'データバインド
        mintI = 0

    End Sub

    Private Sub rptURTZT2_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' Once the index passes the last row the report ends; an empty table ends it at once, with
        ' no detail lines.
        If mintI > gdtbPrint.Rows.Count - 1 Then
            eArgs.EOF = True
        Else
            ' A JAN of 0 marks a department line: the department code and its name from gdtbBUMON
            ' fill the item columns, and the item-only columns are blank.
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
                ' When the flag is True, the colour field takes the name the query read.
                If gblnColorNameType = False Then
                    ' When the flag is False, the stored colour code is looked up in gdtbCOLOR.
                    Fields("COLOR").Value = fncGetNM_MyTable(gdtbCOLOR, gdtbPrint.Rows(mintI).Item("COLOR"))
                Else
                    Fields("COLOR").Value = gdtbPrint.Rows(mintI).Item("COLOR")
                End If
                If gblnSizeNameType = False Then
                    ' Val turns text without a leading number into 0 before the size lookup.
                    Fields("SSIZE").Value = fncGetSIZE_NM(6, CInt(Val(gdtbPrint.Rows(mintI).Item("SSIZE"))), 0)
                Else
                    Fields("SSIZE").Value = gdtbPrint.Rows(mintI).Item("SSIZE")
                End If
            End If

            ' Advance only after a row is bound, so the next call reads the following row.
            mintI += 1
            eArgs.EOF = False

        End If
    End Sub

    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format

        mintLineCnt += 1
        mintLineGyo += 1
        Me.txtLINE.Value = mintLineGyo
        If mintLineCnt < 12 Then
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.None
        Else
            Detail.NewPage = DataDynamics.ActiveReports.NewPage.After
            mintLineCnt = 0
        End If
    End Sub

    ''' <summary>
    ''' Both counters restart after the slip header, so item numbering and the twelve-line count
    ''' begin again for each slip. The header repeated on a later page of the slip keeps the
    ''' numbering.
    ''' </summary>
    Private Sub GroupHeader5_AfterPrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader5.AfterPrint
        mintLineCnt = 0
        ' CType raises an error if txtPageNum holds text that is not a whole number.
        If CType(txtPageNum.Text, Integer) = 1 Then mintLineGyo = 0
    End Sub

    Private Sub GroupHeader5_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader5.BeforePrint
        ' For a one-page slip the number, total and hyphen are all hidden. For longer slips the
        ' current page number and hyphen show, but the total stays hidden.
        If 2 > CType(txtPageTotal.Text, Integer) Then
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = False
            Me.lblHifun.Visible = False
        Else
            Me.txtPageTotal.Visible = False
            Me.txtPageNum.Visible = True
            Me.lblHifun.Visible = True
        End If
    End Sub

    Private Sub GroupFooter5_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFooter5.BeforePrint
        ' The check compares the displayed text, so only the exact text "0" hides the discount
        ' box, label and value.
        If txtNEBK.Text <> "0" Then
            Me.shp小計値引.Visible = True
            Me.lbl小計値引.Visible = True
            Me.txtNEBK.Visible = True
        Else
            Me.shp小計値引.Visible = False
            Me.lbl小計値引.Visible = False
            Me.txtNEBK.Visible = False
        End If

        ' The tax lines, label and value follow the same exact-text rule as the discount row.
        If txtTAX.Text <> "0" Then
            Me.Line消費税1.Visible = True
            Me.Line消費税2.Visible = True
            Me.Line消費税3.Visible = True
            Me.lbl消費税.Visible = True
            Me.txtTAX.Visible = True
        Else
            Me.Line消費税1.Visible = False
            Me.Line消費税2.Visible = False
            Me.Line消費税3.Visible = False
            Me.lbl消費税.Visible = False
            Me.txtTAX.Visible = False
        End If
    End Sub

End Class
