<Collection("UI")>
Public Class EntryTests

    <Fact>
    Public Sub NewSlip_ByKeys_SavesLinesAndTotals()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567016", "2")
        Dim frm = App.Open()
        Assert.Equal("Tシャツ", Eval(Function() CStr(frm.mrsMEISAI(0, "JAN_NM").Value)))
        Assert.Equal("3,300", Eval(Function() frm.lblTotal.Text))
        Assert.Equal("300", Eval(Function() frm.lblTtax.Text))
        Slip.Execute()
        WaitFor(Function() frm.mrsMEISAI.MaxMRows = 0, "clear after save")
        Assert.Equal(3300D, CDec(Db.Scalar("SELECT DATA3 FROM URTZT WHERE DENP = @p0 AND DKUBN = 0 AND DELDATE = 0", intDENP)))
        Assert.Equal(2D, CDec(Db.Scalar("SELECT KOSU FROM URTZM WHERE DENP = @p0 AND JAN = 4901234567016", intDENP)))
    End Sub
End Class
