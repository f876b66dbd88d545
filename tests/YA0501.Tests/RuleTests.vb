''' <summary>
''' UI tests for input rules on the main form. They cover date formatting and range refusal in the
''' header boxes, F12 doing nothing while disabled, and the discount rate and delete check on a grid
''' line. They also cover department lines entered with JAN 0, and a bad JAN check digit not
''' disturbing the checks on the next JAN.
''' </summary>
<Collection("UI")>
Public Class RuleTests

    <Fact>
    Public Sub Boxes_DateIsFormatted_OutOfRangeIsRefused()
        Dim frm = App.Cleared()
        Run(Sub()
                frm.txtDDate.Focus()
                frm.txtDDate.SelectAll()
            End Sub)
        Type("20261215")
        Press("Tab")
        ' Eight typed digits are shown as yyyy/MM/dd once the focus leaves the box.
        Assert.Equal("2026/12/15", Eval(Function() frm.txtDDate.Text))
        Run(Sub()
                frm.txtDenp.Focus()
                frm.txtDenp.SelectAll()
            End Sub)
        Type("0")                                           'slip numbers start at 1
        Press("Tab")
        Assert.Equal(Eval(Function() frm.txtDenp.NnsMsg), AnswerMessage())
        Assert.True(Eval(Function() frm.txtDenp.NnsErrValue))
        ' A refused value keeps the focus in the box and shows the box's own message.
        Assert.Same(frm.txtDenp, Eval(Function() frm.ActiveControl))
        Run(Sub() frm.txtDenp.Text = "5")                  'a valid number lets the focus go again
    End Sub

    <Fact>
    Public Sub F12_ReachesItsHandlerOnlyWhileEnabled()
        Dim frm = App.Cleared()
        Press("F12")
        Threading.Thread.Sleep(1000)
        ' No message box or other form appears within a second, so F12 did nothing.
        Assert.Same(frm, ActiveForm())
        Slip.Begin()
        Press("F12")
        Assert.Contains("データが完全に入力されていません", AnswerMessage())
    End Sub

    <Fact>
    Public Sub GridLine_DiscountRate_And_DeleteCheck_ChangeTheTotals()
        Slip.Begin()
        Slip.AddLine("4901234567016", "2")
        Dim frm = App.Open()
        Press("Up")
        Run(Sub() frm.mrsMEISAI.ActiveCellKey = "WARIBIKI")
        Type("10")
        Press("Return")
        ' Figures for 2 units of 1,650 with 10 percent off: 300 off 3,000 leaves 2,700, and adding
        ' 270 tax gives 2,970.
        WaitFor(Function() frm.lblTotal.Text = "2,970", "discounted total")
        Assert.Equal(1350D, Eval(Function() CDec(frm.mrsMEISAI(0, "URKIN").Value)))
        Assert.Equal("300", Eval(Function() frm.lblTNebiki.Text))
        Assert.Equal("270", Eval(Function() frm.lblTtax.Text))
        Run(Sub() frm.mrsMEISAI.ActiveCellKey = "chkDelete")
        Press("space")
        ' A checked delete box leaves the line out of the totals.
        WaitFor(Function() frm.lblTotal.Text = "0", "line left out")
    End Sub

    <Fact>
    Public Sub DepartmentLine_IsSaved_AndPrintedWithoutProductRow()
        Dim intDENP = Slip.Begin()
        Dim frm = App.Open()
        Type("0")
        Press("Return")
        ' JAN 0 switches the line to a department entry, so the next cell is ITEM instead of the
        ' quantity.
        WaitFor(Function() frm.mrsMEISAI.ActiveCellKey = "ITEM", "department cell")
        Type("20")
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.ActiveCellKey = "KOSU", "quantity")
        Type("2")
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.ActiveCellKey = "HKIN", "price")
        Type("1000")
        Press("Return")
        ' 2 × 1,000 = 2,000.
        WaitFor(Function() frm.lblTotal.Text = "2,000", "department line total")
        Slip.Execute()
        Assert.Equal(20L, CLng(Db.Scalar("SELECT BUMON FROM URTZM WHERE DENP = @p0 AND JAN = 0 AND DELDATE = 0", intDENP)))
        Slip.LoadForDelete(intDENP)
        Press("F9")
        Dim frmView = WaitForm(Of frmViewYA0501)()
        ' The department line prints as one row whose BUMON resolves to the department name.
        Assert.Equal(1, Eval(Function() modYA0501.gdtbPrint.Rows.Count))
        Assert.Equal("菓子", Eval(Function() modYA0501MF_Get.fncGetNM_MyTable(modYA0501MF_Get.gdtbBUMON, modYA0501.gdtbPrint.Rows(0)("BUMON"))))
        Press("F1")
        WaitFor(Function() Not frmView.Visible, "preview closed")
    End Sub

    <Fact>
    Public Sub JanCheckDigitError_LeavesTheNextLineCheckShown()
        Slip.Begin()
        Dim frm = App.Open()
        Type("4901234567017")
        Press("Return")
        Assert.Contains("チェックデジット", AnswerMessage())
        Run(Sub()
                frm.mrsMEISAI.ActiveCell.Text = ""
                frm.mrsMEISAI.Focus()                       'the clerk clicks back into the grid
            End Sub)
        Type("4901234567061")
        Press("Return")
        Assert.Contains("未登録", AnswerMessage())
    End Sub
End Class
