''' <summary>
''' UI tests for changing and deleting saved sales slips. Each test saves a slip first, then reloads
''' it through change mode or the delete path. It checks both the form and the URTZT and URTZM rows
''' that are not marked deleted (DELDATE = 0). One test checks that a wrong change password keeps
''' new-entry mode, and it restores the password setting in Finally so later tests start the same
''' way.
''' </summary>
<Collection("UI")>
Public Class ChangeTests

    <Fact>
    Public Sub F7_F11_LoadsSlip_F12_UpdatesIt()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567016", "1")
        Slip.Execute()
        Dim frm = App.Open()
        Press("F7")
        WaitFor(Function() modYA0501.genmMode = modYA0501.処理Mode.変更, "change mode")
        Press("F11")
        WaitForm(Of frmDENP_Get.frmDENP_Get)()
        Press("Return")
        ' The grid reaching two rows is the sign that the search result has been loaded into the
        ' form.
        WaitFor(Function() frm.mrsMEISAI.MaxMRows = 2, "slip loaded")
        Assert.Equal(intDENP.ToString, Eval(Function() frm.txtDenp.Text))
        Assert.Equal("1,650", Eval(Function() frm.lblTotal.Text))
        Run(Sub() frm.mrsMEISAI.ActiveCellKey = "KOSU")
        Type("3")
        Press("Return")
        ' One unit totals 1,650, so a quantity of 3 must give 3 × 1,650 = 4,950.
        WaitFor(Function() frm.lblTotal.Text = "4,950", "new total")
        Slip.Execute()
        Assert.Equal(3D, CDec(Db.Scalar("SELECT KOSU FROM URTZM WHERE DENP = @p0 AND DELDATE = 0", intDENP)))
        Assert.Equal(4950D, CDec(Db.Scalar("SELECT DATA3 FROM URTZT WHERE DENP = @p0 AND DKUBN = 0 AND DELDATE = 0", intDENP)))
    End Sub

    <Fact>
    Public Sub F8_EnterOnKeys_LoadsSlip_F12_DeletesIt()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567023", "2")
        Slip.Execute()
        Dim frm = App.Open()
        Slip.LoadForDelete(intDENP)
        Slip.Execute()
        ' No live header row left for the slip number shows that the delete went through.
        Assert.Equal(0L, CLng(Db.Scalar("SELECT COUNT(*) FROM URTZT WHERE DENP = @p0 AND DELDATE = 0", intDENP)))

        Run(Sub()
                frm.txtDenp.Text = intDENP.ToString
                frm.txtDenp.Focus()
            End Sub)
        Press("Return")
        Assert.Contains("この売上伝票はありません", AnswerMessage())
    End Sub

    <Fact>
    Public Sub F7_WithWrongPassword_StaysInNewMode()
        App.Reopen(Sub(x) x.Xml伝票変更Pass = "777")
        Try
            App.Cleared()
            Press("F7")
            WaitForm(Of FrmPassWard.frmPassW)()
            Type("123")
            Press("Return")
            AnswerMessage()
            Press("Escape")
            Assert.Equal(modYA0501.処理Mode.新規, modYA0501.genmMode)
        Finally
            ' Runs even when an assertion fails, so other tests do not meet the 777 password.
            App.Reopen(Sub(x) x.Xml伝票変更Pass = "0")
        End Try
    End Sub

    <Fact>
    Public Sub SlipWithQuantityZero_LoadsInDelete_F12_DeletesIt()
        Dim intDENP = Slip.Begin()
        Dim frm = App.Open()
        Type("4901234567016")
        Press("Return")
        WaitFor(Function() frm.mrsMEISAI.ActiveCellKey = "KOSU", "quantity")
        Slip.Execute()
        Assert.Equal(0D, CDec(Db.Scalar("SELECT KOSU FROM URTZM WHERE DENP = @p0 AND DELDATE = 0", intDENP)))
        Slip.LoadForDelete(intDENP)
        Slip.Execute()
        Assert.Equal(0L, CLng(Db.Scalar("SELECT COUNT(*) FROM URTZT WHERE DENP = @p0 AND DELDATE = 0", intDENP)))
    End Sub
End Class
