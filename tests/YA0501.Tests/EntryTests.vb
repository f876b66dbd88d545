''' <summary>
''' UI tests for entering new sales slips by keyboard: a plain line, a set product and checkout with
''' a discount. They also cover the input checks on unknown JANs, duplicate slip numbers and missing
''' staff, and turning a customer label barcode into a customer code. Results are read back from
''' URTZT header rows (DKUBN 0, plus DKUBN 1 after checkout) and URTZM line rows.
''' </summary>
<Collection("UI")>
Public Class EntryTests

    <Fact>
    Public Sub NewSlip_ByKeys_SavesLinesAndTotals()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567016", "2")
        Dim frm = App.Open()
        Assert.Equal("Tシャツ", Eval(Function() CStr(frm.mrsMEISAI(0, "JAN_NM").Value)))
        ' Two units of 1,650 make 3,300, of which 300 is the tax shown separately.
        Assert.Equal("3,300", Eval(Function() frm.lblTotal.Text))
        Assert.Equal("300", Eval(Function() frm.lblTtax.Text))
        Slip.Execute()
        ' The grid emptying is the sign that the save finished and the form was cleared for the
        ' next slip.
        WaitFor(Function() frm.mrsMEISAI.MaxMRows = 0, "clear after save")
        Assert.Equal(3300D, CDec(Db.Scalar("SELECT DATA3 FROM URTZT WHERE DENP = @p0 AND DKUBN = 0 AND DELDATE = 0", intDENP)))
        Assert.Equal(2D, CDec(Db.Scalar("SELECT KOSU FROM URTZM WHERE DENP = @p0 AND JAN = 4901234567016", intDENP)))
    End Sub

    <Fact>
    Public Sub SetProduct_IsSavedWithItsParts()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567054", "1")
        Slip.Execute()
        ' One set line of the product ending 054 is saved with two part rows (BGYO above 0), and
        ' the part ending 047 carries quantity 2.
        Assert.Equal(2L, CLng(Db.Scalar("SELECT COUNT(*) FROM URTZM WHERE DENP = @p0 AND BGYO > 0 AND DELDATE = 0", intDENP)))
        Assert.Equal(2D, CDec(Db.Scalar("SELECT KOSU FROM URTZM WHERE DENP = @p0 AND BGYO > 0 AND JAN = 4901234567047", intDENP)))
    End Sub

    <Fact>
    Public Sub Checkout_F5_SavesDiscountAndPayment()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567016", "1")
        Press("F5")
        Dim dlg = WaitForm(Of frmYA0501_会計)()
        Type("100")
        Press("Return", "F12")
        WaitFor(Function() dlg.IsDisposed OrElse Not dlg.Visible, "checkout closed")
        WaitFor(Function() CLng(Db.Scalar("SELECT COUNT(*) FROM URTZT WHERE DENP = @p0", intDENP)) = 2, "saved")
        ' 1,650 less the 100 discount gives 1,550, which is stored as DATA3 of the DKUBN 0 row and
        ' DATA1 of the DKUBN 1 row, with the discount as -100 in DATA6.
        Assert.Equal(-100D, CDec(Db.Scalar("SELECT DATA6 FROM URTZT WHERE DENP = @p0 AND DKUBN = 0", intDENP)))
        Assert.Equal(1550D, CDec(Db.Scalar("SELECT DATA3 FROM URTZT WHERE DENP = @p0 AND DKUBN = 0", intDENP)))
        Assert.Equal(1550D, CDec(Db.Scalar("SELECT DATA1 FROM URTZT WHERE DENP = @p0 AND DKUBN = 1", intDENP)))
    End Sub

    <Fact>
    Public Sub Checks_UnknownJAN_DuplicateSlip_MissingStaff()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567023", "1")
        Slip.Execute()

        Slip.Begin()
        Dim frm = App.Open()
        Type("4901234567061")
        Press("Return")
        Assert.Contains("未登録", AnswerMessage())
        ' The refused JAN leaves its row in place with the JAN cell active, so the clerk can
        ' retype it.
        Assert.Equal(1, Eval(Function() frm.mrsMEISAI.MaxMRows))
        Assert.Equal("JAN", Eval(Function() frm.mrsMEISAI.ActiveCellKey))
        Run(Sub() frm.mrsMEISAI.ActiveCell.Text = "")        'the clerk types the right JAN over it
        Slip.AddLine("4901234567016", "1")

        App.Cleared()
        Run(Sub()
                frm.txtTenpo.Text = "1"
                frm.txtTanto.Text = "1"
                frm.txtDenp.Text = intDENP.ToString
                frm.txtDenp.Focus()
            End Sub)
        Press("Return")
        ' The slip number saved at the start is reused here to trigger the duplicate check.
        Assert.Contains("既にこの伝票はあります", AnswerMessage())

        App.Cleared()
        Run(Sub()
                frm.txtTenpo.Text = "1"
                frm.txtTanto.Text = ""
                frm.txtDenp.Focus()
            End Sub)
        Press("Return")
        Assert.Equal("担当者の入力がありません", AnswerMessage())
    End Sub

    <Fact>
    Public Sub CustomerLabel_IsConvertedToTheCustomer()
        Dim frm = App.Reopen(Sub(x) x.XmlKYAKU_Lable_CD = "21")
        Try
            App.Cleared()
            Run(Sub() frm.txt顧客.Focus())
            Type("2100000010011")
            Press("Tab")
            Assert.Equal("1001", Eval(Function() frm.txt顧客.Text))
            Assert.Equal("鈴木 一郎", Eval(Function() frm.lbl顧客NM.Text))
        Finally
            ' Restores the label code even when an assertion fails.
            App.Reopen(Sub(x) x.XmlKYAKU_Lable_CD = "0")
        End Try
    End Sub
End Class
