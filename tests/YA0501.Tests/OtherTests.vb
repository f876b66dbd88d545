''' <summary>
''' UI tests for the Shift-key functions. They cover the settings dialog hiding the remark item and
''' writing its level to the form's XML settings file, switching the signed-in staff with a
''' password, the product and customer sales history lists, and the search and calendar lookups on
''' the store and date boxes. Each Shift-key step ends with a separate Shift press so the key row is
''' back in its normal state before the next step.
''' </summary>
<Collection("UI")>
Public Class OtherTests

    <Fact>
    Public Sub ShiftF5_Settings_LevelZero_IsSavedAndHidesTheItem()
        Dim frm = App.Cleared()
        Try
            SetLevelOfRemark("0")
            WaitFor(Function() Not frm.txtBiko.Visible, "remark hidden")
            Assert.Contains("備考 :,0000,", IO.File.ReadAllText(IO.Path.Combine(modYA0501.gstrAPL_PATH, "INI", "YA0501_売上入力.xml")))
        Finally
            ' Sets the level back to 1 even on failure; the wait below then checks that the remark
            ' is shown again.
            SetLevelOfRemark("1")
        End Try
        WaitFor(Function() frm.txtBiko.Visible, "remark shown")
    End Sub

    Private Sub SetLevelOfRemark(ByVal strLevel As String)
        Press("shift+F5")
        Dim dlg = WaitForm(Of frmYA0501_設定)()
        Run(Sub() dlg.dgv項目(2, 6).Value = strLevel)          'row 備考, column レベル
        Press("F12")
        WaitFor(Function() Not dlg.Visible, "settings closed")
        Press("shift")
    End Sub

    <Fact>
    Public Sub ShiftF1_ChangesStaff_WithPassword()
        Dim frm = App.Cleared()
        Press("shift+F1")
        WaitForm(Of frmMs_Get.frmMs_Get)()
        ' Down picks the second staff entry, and choosing that staff asks for a password.
        Press("Down", "Return")
        WaitForm(Of FrmPassWard.frmPassWord)()
        Type("1234")
        Press("Return")
        WaitFor(Function() frm.CntHP.mcntHP_NAME(8) = "2", "staff 2")
        Assert.Equal(2L, modYA0501.glngIni担当者)
        Press("shift")
        Press("shift+F1")
        WaitForm(Of frmMs_Get.frmMs_Get)()
        ' Plain Return picks the first entry, and staff 1 is reached here without waiting for a
        ' password form.
        Press("Return")
        WaitFor(Function() frm.CntHP.mcntHP_NAME(8) = "1", "staff 1")
        Press("shift")
    End Sub

    <Fact>
    Public Sub ShiftF7_ShiftF8_ListSalesHistory()
        Slip.Begin("1002")
        Slip.AddLine("4901234567047", "3")
        Slip.Execute()
        Slip.Begin("1002")
        Slip.AddLine("4901234567047", "1")
        ' The second slip's line is left unsaved; Up moves into it so Shift+F7 lists the history
        ' of its JAN, which the first saved slip fills.
        Press("Up", "shift+F7")
        Dim frmJAN = WaitForm(Of frm商品売上履歴.mFrm商品売上履歴)()
        Assert.True(Eval(Function() frmJAN.dgvList.Rows.Count) >= 1)
        Press("Escape")
        WaitFor(Function() Not frmJAN.Visible, "history closed")
        Press("shift")
        Run(Sub() App.Open().mrsMEISAI.Focus())
        Press("shift+F8")
        Dim frmCCD = WaitForm(Of frm顧客売上履歴.mFrm顧客売上履歴)()
        Assert.True(Eval(Function() frmCCD.dgvList.Rows.Count) >= 1)
        Press("Escape")
        WaitFor(Function() Not frmCCD.Visible, "history closed")
        Press("shift")
    End Sub

    <Fact>
    Public Sub LookUps_StoreSearch_Escape_Calendar()
        Dim frm = App.Cleared()
        Run(Sub() frm.txtTenpo.Focus())
        Press("Home")
        WaitForm(Of frmMs_Get.frmMs_Get)()
        Press("Down", "Return")
        WaitFor(Function() frm.txtTenpo.Text = "2", "store 2")
        Assert.Equal("駅前店", Eval(Function() frm.lblTenpoNM.Text))
        Run(Sub() frm.txtTenpo.Focus())
        Press("Home")
        WaitForm(Of frmMs_Get.frmMs_Get)()
        Press("Escape")
        WaitFor(Function() TopForm() Is frm, "search closed")
        ' Escaping the search keeps the store chosen before.
        Assert.Equal("2", Eval(Function() frm.txtTenpo.Text))
        Assert.Equal("駅前店", Eval(Function() frm.lblTenpoNM.Text))
        Run(Sub()
                frm.txtTenpo.Text = "1"
                frm.txtDDate.Focus()
            End Sub)
        Press("Home")
        WaitForm(Of frmMCalender.frmMCalender)()
        Press("Right", "Return")
        WaitFor(Function() frm.txtDDate.Text = Format(Today.AddDays(1), "yyyy/MM/dd"), "calendar date")
    End Sub
End Class
