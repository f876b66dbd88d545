''' <summary>
''' UI tests for starting and closing the entry form. On start they check the sign-in header fields,
''' the store and staff combos and new mode. On close they check that F1 closes the form and writes
''' the signed-in staff back to the initial settings.
''' </summary>
<Collection("UI")>
Public Class StartTests

    <Fact>
    Public Sub Start_SignsIn_FillsCombos_StandsInNewMode()
        Dim frm = App.Open()
        Assert.Equal(modYA0501.処理Mode.新規, modYA0501.genmMode)
        Assert.Equal("1", Eval(Function() frm.CntHP.mcntHP_NAME(8)))
        Assert.Equal("山田 太郎", Eval(Function() frm.CntHP.mcntHP_NAME(9)))
        Assert.Equal("株式会社 ワイエー商事", Eval(Function() frm.CntHP.mcntHP_NAME(1)))
        Assert.Equal(2, Eval(Function() frm.cboTenpo.Items.Count))
        Assert.Equal(2, Eval(Function() frm.cboTanto.Items.Count))
        Assert.Equal("新規", Eval(Function() frm.lbl処理区分.Text))
    End Sub

    <Fact>
    Public Sub F1_Closes_And_SavesSignedInStaff()
        Dim frm = App.Cleared()
        App.CollectClosedDialogs()
        Press("F1")
        WaitFor(Function() frm.IsDisposed, "close")
        Assert.Equal("1", clsCommDB.mclsCommDB.fncRead初期設定().Xml担当者)
    End Sub
End Class
