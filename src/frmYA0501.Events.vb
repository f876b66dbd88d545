' Event handlers for a data-entry form with a header of key controls and a detail grid
' (mrsMEISAI). Header slots 1 to 10 are addressed through mctrlKey(ii), and each slot's default
' value, focus choice and guidance text come from gudt項目Data(ii). Code fields are filled by
' typing, by a master lookup through fnc検索ByMasterGet, or by combo boxes whose positions match the
' rows of gdtbTENPO, gdtbKYAKUSOU and gdtbTANTO, and each has a name label beside it. Grid cells
' are checked by fncCheckSet_MrsValue on LeaveCell and Validated, then copied into gudtMeisai by
' subDisp_MeisaiArray and totalled by subTotal_Mrs. mblnChk_Cancel is raised while values or focus
' are set in code, and Validated skips its checks while it is set.
Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets header slots 1 to 10 from gudt項目Data(ii).strNewSet. A slot is reset when its intInit
    ''' is positive, or when bln初期化 is True, which forces every slot. mblnChk_Cancel is held True
    ''' through the loop so the value changes do not trigger the grid's Validated checks, and it is
    ''' cleared at the end.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        Dim ii As Integer


        For ii = 1 To 10
            If (0 < gudt項目Data(ii).intInit) Or (bln初期化 = True) Then
                mblnChk_Cancel = True
                Select Case ii
                    Case 1
                        ' strNewSet must hold an integer that is a valid item index, or CInt or
                        ' SelectedIndex will throw.
                        cboKUBUN.SelectedIndex = CInt(gudt項目Data(ii).strNewSet)
                    Case 2
                        ' One setting drives both check boxes. CBool accepts "True"/"False" or
                        ' numeric text, where "0" gives False.
                        chkPrint.Checked = CBool(gudt項目Data(ii).strNewSet)
                        chkReceipt.Checked = CBool(gudt項目Data(ii).strNewSet)
                    Case 3
                        ' When gintIni処理店舗 equals 99999, both the code box and the name are
                        ' blanked. Any other value is shown as the store code, and its name is
                        ' looked up in gdtbTENPO.
                        If Not (gintIni処理店舗 = 99999) Then
                            mctrlKey(ii).Text = gintIni処理店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(ii).Text = ""
                            lblTenpoNM.Text = ""
                        End If
                    Case 4
                        mctrlKey(ii).Text = gudt項目Data(ii).strNewSet
                        ' The default code is written, but its name is not looked up here. The
                        ' label is only cleared so a name from a previous entry does not stay on
                        ' screen.
                        lbl顧客NM.Text = ""
                    Case 5
                        mctrlKey(ii).Text = gudt項目Data(ii).strNewSet
                        lbl客層NM.Text = ""
                    Case 6
                        ' Slot 6 is always blanked, whatever strNewSet holds.
                        mctrlKey(ii).Text = ""
                        lblTantoNM.Text = ""
                    Case 9
                        ' For slot 9, strNewSet works as a switch, not as a value. Blank or "0"
                        ' leaves the box empty, and any other integer fills in today's date as
                        ' yyyy/MM/dd; for example, "1" gives today's date. OrElse keeps CInt from
                        ' running on blank text. Non-numeric text would throw.
                        If Trim(gudt項目Data(ii).strNewSet) = "" OrElse CInt(gudt項目Data(ii).strNewSet) = 0 Then
                            mctrlKey(ii).Text = ""
                        Else
                            mctrlKey(ii).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        ' Slots 7, 8 and 10 take the stored text exactly as it is.
                        mctrlKey(ii).Text = gudt項目Data(ii).strNewSet

                End Select
            End If
        Next

        mblnChk_Cancel = False


    End Sub

    ''' <summary>
    ''' Focuses the lowest-numbered slot whose intFocus is positive, or slot 1 if none is.
    ''' mblnChk_Cancel is set during the Focus call and cleared on both exit paths.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        Dim i As Integer

        mblnChk_Cancel = True
        For i = 1 To 10
            If 0 < gudt項目Data(i).intFocus Then
                mctrlKey(i).Focus()
                mblnChk_Cancel = False
                Exit Sub
            End If
        Next i

        mctrlKey(1).Focus()
        mblnChk_Cancel = False

    End Sub
    Private Sub txt小計値引_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt小計値引.GotFocus
        ' cntsubFP_Disp(5) is the call this form uses to show every guidance message in
        ' mcntFPstrMsg.
        CntFP.mcntFPstrMsg = "小計値引額を入力してください"
        CntFP.cntsubFP_Disp(5)

    End Sub

    Private Sub txt小計値引_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt小計値引.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Moving into the grid causes LostFocus below, so the total is recalculated after
            ' Enter.
            mrsMEISAI.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the grand total as lblTURkei plus lblTtax minus the typed discount, after
    ''' removing thousands commas. For example, "12,000" + "960" − "500" gives 12460, shown as
    ''' "12,460". Each of the three texts must parse as a number once its commas are removed.
    ''' </summary>
    Private Sub txt小計値引_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt小計値引.LostFocus
        Dim intBase As Decimal
        Dim intTax As Decimal
        Dim intNebiki As Decimal
        intBase = CType(Replace(lblTURkei.Text, ",", ""), Decimal)
        intTax = CType(Replace(lblTtax.Text, ",", ""), Decimal)
        intNebiki = CType(Replace(txt小計値引.Text, ",", ""), Decimal)
        ' The final "0" in the pattern makes a zero total show as "0" and not as an empty string.
        lblTotal.Text = Format(intBase + intTax - intNebiki, "#,###,##0")

    End Sub
    Private Sub cboKUBUN_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKUBUN.SelectedIndexChanged
        ' Index 0 keeps normal colours. Any other choice turns the box red with white text so it
        ' stands out.
        If cboKUBUN.SelectedIndex = 0 Then
            cboKUBUN.ForeColor = Color.Black
            cboKUBUN.BackColor = Color.White
        Else
            cboKUBUN.ForeColor = Color.White
            cboKUBUN.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Shared GotFocus handler for the header controls. Each control's Tag must hold its slot
    ''' number, which is used to read the guidance text strMemo1 from gudt項目Data.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBiko.GotFocus, txtDDate.GotFocus, _
                                                                                                   txtDenp.GotFocus, txtTenpo.GotFocus, _
                                                                                                   txt顧客.GotFocus, cboKUBUN.GotFocus, _
                                                                                                   chkPrint.GotFocus, txtRegi.GotFocus, _
                                                                                                   chkReceipt.GotFocus, txt客層.GotFocus, _
                                                                                                   txtTanto.GotFocus

        ' gblnFlgGuidMsg残す works once only. When it is set, the current message is kept for this
        ' focus change and the flag is cleared, so the next focus change shows its own guidance.
        If gblnFlgGuidMsg残す = True Then
            gblnFlgGuidMsg残す = False
        Else
            Dim lngIndex As Integer
            lngIndex = CType(CType(sender, Control).Tag, Integer)
            CntFP.mcntFPstrMsg = gudt項目Data(lngIndex).strMemo1
            CntFP.cntsubFP_Disp(5)
        End If

    End Sub
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        Dim intIndex As Integer
        Dim lngCode As Long
        ' Home opens the store lookup (index 3), which is also given the name label. A result
        ' above -1 is treated as a chosen code. On cancel, the name is found again from whatever
        ' code is typed, so the label matches the box.
        If e.KeyCode = Keys.Home Then
            intIndex = 3
            lngCode = fnc検索ByMasterGet(intIndex, lblTenpoNM)
            If lngCode > -1 Then
                txtTenpo.Text = lngCode.ToString
            Else
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        ' This runs on every key press in the box, not only on Home.
        lblTenpoNM.Refresh()


    End Sub


    ''' <summary>
    ''' Runs from a double-click on the box or a click on its code label, but only while the box is
    ''' enabled. A chosen code moves focus on to txt顧客; a cancel keeps focus in txtTenpo.
    ''' </summary>
    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTenpoCD.Click, txtTenpo.DoubleClick

        Dim intIndex As Integer
        Dim lngCode As Long

        intIndex = 3
        If txtTenpo.Enabled = True Then
            lngCode = fnc検索ByMasterGet(intIndex, lblTenpoNM)

            If lngCode > -1 Then
                txtTenpo.Text = lngCode.ToString
                txt顧客.Focus()
            Else
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
                txtTenpo.Focus()
            End If
            lblTenpoNM.Refresh()
        End If
    End Sub
    Private Sub txt顧客_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt顧客.KeyDown

        Dim intIndex As Integer
        Dim lngCode As Long
        ' Customer lookup uses index 22. Unlike the other code fields, a cancel leaves the name
        ' label as it is and does not look the name up again.
        If e.KeyCode = Keys.Home Then
            intIndex = 22
            lngCode = fnc検索ByMasterGet(intIndex, lbl顧客NM)
            If lngCode > -1 Then
                txt顧客.Text = lngCode.ToString
            End If
        End If


    End Sub


    Private Sub txt顧客_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl顧客CCD.Click, txt顧客.DoubleClick

        Dim intIndex As Integer
        Dim lngCode As Long

        ' On a selection, focus stays in txt顧客. The store, 客層 and tanto handlers move focus on
        ' instead.
        If txt顧客.Enabled = True Then
            intIndex = 22
            lngCode = fnc検索ByMasterGet(intIndex, lbl顧客NM)
            If lngCode > -1 Then
                txt顧客.Text = lngCode.ToString

            End If
        End If


    End Sub
    Private Sub txt客層_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt客層.KeyDown
        Dim intIndex As Integer
        Dim lngCode As Long
        ' Same pattern with lookup index 13 and gdtbKYAKUSOU. Here the label refresh only happens
        ' inside the Home branch.
        If e.KeyCode = Keys.Home Then
            intIndex = 13
            lngCode = fnc検索ByMasterGet(intIndex, lbl客層NM)
            If lngCode > -1 Then
                txt客層.Text = lngCode.ToString
            Else
                lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, fncCheck_CInt(txt客層.Text))
            End If
            lbl客層NM.Refresh()
        End If


    End Sub


    Private Sub txt客層_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt客層.DoubleClick, lbl客層CD.Click

        Dim intIndex As Integer
        Dim lngCode As Long

        intIndex = 13
        ' A chosen code moves focus on to txtTanto; a cancel keeps focus here.
        If txt客層.Enabled = True Then
            lngCode = fnc検索ByMasterGet(intIndex, lbl客層NM)
            If lngCode > -1 Then
                txt客層.Text = lngCode.ToString
                txtTanto.Focus()
            Else
                lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, fncCheck_CInt(txt客層.Text))
                txt客層.Focus()
            End If
            lbl客層NM.Refresh()
        End If
    End Sub
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        Dim intIndex As Integer
        Dim lngCode As Long
        ' Same pattern with lookup index 14 and gdtbTANTO.
        If e.KeyCode = Keys.Home Then
            intIndex = 14
            lngCode = fnc検索ByMasterGet(intIndex, lblTantoNM)
            If lngCode > -1 Then
                txtTanto.Text = lngCode.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If


    End Sub


    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.DoubleClick, lblTantoCD.Click

        Dim intIndex As Integer
        Dim lngCode As Long

        intIndex = 14
        ' A chosen code moves focus on to txtBiko.
        If txtTanto.Enabled = True Then
            lngCode = fnc検索ByMasterGet(intIndex, lblTantoNM)
            If lngCode > -1 Then
                txtTanto.Text = lngCode.ToString
                txtBiko.Focus()

            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
                txtTanto.Focus()

            End If
            lblTantoNM.Refresh()
        End If
    End Sub
    Private Sub cboTenpo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown
        ' The combo is widened by the label's width while its list is open, and DropDownClosed
        ' subtracts the same width. The two must stay paired, or the combo's width will drift.
        cboTenpo.Width += lblTenpoNM.Width
    End Sub
    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed
        cboTenpo.Width -= lblTenpoNM.Width
        ' Closing the list always moves on to txt顧客, whether or not anything was chosen.
        txt顧客.Focus()
    End Sub
    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted
        ' SelectedIndex is used directly as a row index, so the combo items must be in the same
        ' order as the rows of gdtbTENPO, which must have CD and NM columns.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString
        txt顧客.Focus()
    End Sub
    Private Sub cbo客層_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.DropDown
        cbo客層.Width += lbl客層NM.Width
    End Sub
    Private Sub cbo客層_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.DropDownClosed
        cbo客層.Width -= lbl客層NM.Width
        txt客層.Focus()
    End Sub
    Private Sub cbo客層_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo客層.SelectionChangeCommitted
        ' Same row-order rule, applied to gdtbKYAKUSOU.
        txt客層.Text = gdtbKYAKUSOU.Rows(cbo客層.SelectedIndex).Item("CD").ToString
        lbl客層NM.Text = gdtbKYAKUSOU.Rows(cbo客層.SelectedIndex).Item("NM").ToString
        txt客層.Focus()
    End Sub
    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= lblTantoNM.Width
        txtBiko.Focus()
    End Sub
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        ' Same row-order rule, applied to gdtbTANTO.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
        txtBiko.Focus()
    End Sub
    Private Sub txtDDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDate.DoubleClick

        ' subShowCalendar writes the chosen date into the box it is passed.
        ' mFrmMCalender.mblnOutFlag True means a date was chosen, so focus moves on to txtDenp.
        Call subShowCalendar(sender)
        If mFrmMCalender.mblnOutFlag = True Then
            txtDenp.Focus()
        End If


    End Sub


    Private Sub lblDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDDate.Click

        ' txtDDate is passed explicitly because the sender here is the label, not the date box.
        Call subShowCalendar(txtDDate)
        If mFrmMCalender.mblnOutFlag = True Then
            txtDenp.Focus()
        End If


    End Sub
    Private Sub txtDDate_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDDate.KeyDown


        ' Home opens the same calendar as a double-click does.
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag = True Then
                txtDenp.Focus()
            End If
        End If


    End Sub
    Private Sub mrsMEISAI_CellNotify(sender As Object, e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles mrsMEISAI.CellNotify

        Dim i As Integer
        ' ActiveMRowIndex is zero-based while gudtMeisai is one-based, so grid row i is kept in
        ' gudtMeisai(i + 1). For example, grid row 0 maps to gudtMeisai(1).
        i = mrsMEISAI.ActiveMRowIndex
        Select Case e.Name
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.Click  'クリックされた
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.CheckBoxClick  'クリックされた
                ' Toggles the delete mark between 0 and 1 in both the grid and the array, then
                ' recalculates totals so the change in deleted rows is reflected. A plain Click
                ' does nothing.
                If CType(mrsMEISAI(i, "chkDelete").Value, Integer) = 0 Then
                    mrsMEISAI(i, "chkDelete").Value = 1
                    gudtMeisai(i + 1).intchkDelete = 1
                Else
                    mrsMEISAI(i, "chkDelete").Value = 0
                    gudtMeisai(i + 1).intchkDelete = 0
                End If
                subTotal_Mrs()

        End Select
    End Sub
    Private Sub mrsMEISAI_EnterEdit(sender As Object, e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit

        ' Entering any cell clears the failure flag that Validated sets. The guidance text then
        ' follows the column key, and an unlisted key shows the previous message again.
        mblnFlgMrsNG = False
        Select Case mrsMEISAI.ActiveCellKey
            Case "JAN"
                CntFP.mcntFPstrMsg = "商品コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で商品検索"
            Case "ITEM"
                CntFP.mcntFPstrMsg = "部門コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で部門検索"
            Case "KOSU"
                CntFP.mcntFPstrMsg = "数量を入力してください"
            Case "HKIN"
                CntFP.mcntFPstrMsg = "標準売価を確認、入力してください"
            Case "WARIBIKI"
                CntFP.mcntFPstrMsg = "割引率を確認、入力してください"
            Case "URKIN"
                CntFP.mcntFPstrMsg = "売上単価を確認、入力してください"
            Case "NEBIKI"
                CntFP.mcntFPstrMsg = "値引金額を確認、入力してください"
            Case "chkDelete"
                ' The chkDelete wording depends on whether genmMode is 新規.
                If genmMode = 処理Mode.新規 Then
                    CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If

        End Select
        CntFP.cntsubFP_Disp(5)
    End Sub
    Private Sub mrsMEISAI_MRowInserted(sender As Object, e As GrapeCity.Win.ElTabelle.MRowInsertedEventArgs) Handles mrsMEISAI.MRowInserted

        ' Returns at once; inserted rows get no extra handling here.
        Exit Sub

    End Sub
    Private Sub mrsMEISAI_KeyDown(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        Dim row As Integer
        row = mrsMEISAI.ActiveMRowIndex
        ' A negative index means there is no active row, so nothing can be handled.
        If row < 0 Then
            Exit Sub
        End If

        ' When these IME-related keys arrive, the active cell's ImeMode is reset to Off.
        If e.KeyCode = Keys.HanjaMode Or e.KeyCode = Keys.KanaMode Or e.KeyCode = Keys.ProcessKey Then
            '     上記ケースのときは ImeModeの設定を初期化します
            mrsMEISAI.ActiveCell.ImeMode = ImeMode.Off
        End If


        Select Case e.KeyCode
            Case Keys.Left
                ' Left from KOSU jumps back to JAN but is not marked handled. Left from WARIBIKI
                ' goes to URKIN and is marked handled, so the grid does not move the cursor a
                ' second time.
                If mrsMEISAI.ActiveCellKey = "KOSU" Then
                    mrsMEISAI.ActiveCellKey = "JAN"
                ElseIf mrsMEISAI.ActiveCellKey = "WARIBIKI" Then
                    mrsMEISAI.ActiveCellKey = "URKIN"
                    e.Handled = True
                End If
            Case Keys.Right
                If mrsMEISAI.ActiveCellKey = "JAN" Then
                ElseIf mrsMEISAI.ActiveCellKey = "URKIN" Then
                    mrsMEISAI.ActiveCellKey = "WARIBIKI"
                    e.Handled = True
                End If
            Case Keys.End
            Case Keys.Home
                Dim lngCode As Integer
                Dim intIndex As Integer
                If mrsMEISAI.ActiveCellKey = "JAN" Then
                    ' Product lookup dialog, given the company and the store typed in txtTenpo.
                    ' When gintSyohnTenpoLock is 1, the store is passed as 0. A selection writes
                    ' mlngOutCD into the cell and moves on to KOSU.
                    With gFrmSyohn_Get
                        .mintInKaisya = gintIni会社
                        .mintInTenpo = fncCheck_CInt(txtTenpo.Text)
                        If gintSyohnTenpoLock = 1 Then
                            .mintInTenpo = 0
                        End If
                        .mblnInColorNameType = gblnColorNameType
                        .mblnInSizeNameType = gblnSizeNameType
                        .mbln初期表示 = False
                        .ShowDialog()
                        Me.Refresh()
                        If .mblnOutFlag = True Then
                            mrsMEISAI.ActiveCell.Text = .mlngOutCD.ToString
                            mrsMEISAI.ActiveCellKey = "KOSU"
                            e.Handled = True
                        End If
                    End With
                End If
                ' When gblnBumonIsCode is set, Home on ITEM opens lookup 5 with no name label.
                ' Because a successful JAN lookup has already moved the key to KOSU, one key press
                ' opens at most one lookup.
                If gblnBumonIsCode = True And mrsMEISAI.ActiveCellKey = "ITEM" Then
                    intIndex = 5
                    lngCode = fnc検索ByMasterGet(intIndex, Nothing)
                    If lngCode > -1 Then
                        mrsMEISAI.ActiveCell.Text = lngCode.ToString
                        mrsMEISAI.Focus()
                        mrsMEISAI.ActiveCellKey = "KOSU"
                        e.Handled = True
                    End If
                End If
            Case Else
        End Select

    End Sub

    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        Dim lngCode As Integer
        Dim intIndex As Integer
        ' The JAN lookup opens only when the grid has rows, JAN is active, and the recorded mouse
        ' X lies strictly between the column's two stored X bounds. The ITEM check below uses its
        ' own bounds.
        If ((0 < mrsMEISAI.MaxMRows) AndAlso (mrsMEISAI.ActiveCellKey = "JAN")) And (mintPosX1_mrsJAN < mintMouseX And mintMouseX < mintPosX2_mrsJAN) Then
            With gFrmSyohn_Get
                .mintInKaisya = gintIni会社
                .mintInTenpo = fncCheck_CInt(txtTenpo.Text)
                If gintSyohnTenpoLock = 1 Then
                    .mintInTenpo = 0
                End If
                .mblnInColorNameType = gblnColorNameType
                .mblnInSizeNameType = gblnSizeNameType
                .mbln初期表示 = False
                .ShowDialog()
                Me.Refresh()
                If .mblnOutFlag = True Then
                    mrsMEISAI.ActiveCell.Text = .mlngOutCD.ToString
                    mrsMEISAI.ActiveCellKey = "KOSU"
                End If

            End With
        End If

        ' Same pattern for ITEM, allowed only when gblnBumonIsCode is set. After a successful JAN
        ' lookup the key is KOSU, so this branch is skipped.
        If (gblnBumonIsCode = True And (0 < mrsMEISAI.MaxMRows) AndAlso (mrsMEISAI.ActiveCellKey = "ITEM")) And (mintPosX1_mrsBUMON < mintMouseX And mintMouseX < mintPosX2_mrsBUMON) Then
            intIndex = 5
            lngCode = fnc検索ByMasterGet(intIndex, Nothing)
            If lngCode > -1 Then
                mrsMEISAI.ActiveCell.Text = lngCode.ToString
                mrsMEISAI.Focus()
                mrsMEISAI.ActiveCellKey = "KOSU"
            End If
        End If

    End Sub
    Private Sub mrsMEISAI_LeaveCell(sender As Object, e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles mrsMEISAI.LeaveCell
        Dim row As Integer
        ' The row is read before the move happens, so the row being left is the one copied and
        ' totalled.
        row = mrsMEISAI.ActiveMRowIndex

        Dim bln移動条件 As Boolean
        ' CancelMove and ClickMove pass False to fncCheckSet_MrsValue; ForceMove and every other
        ' status pass True.
        Select Case e.MoveStatus
            Case GrapeCity.Win.ElTabelle.MoveStatus.CancelMove
                bln移動条件 = False
            Case GrapeCity.Win.ElTabelle.MoveStatus.ClickMove
                bln移動条件 = False
            Case GrapeCity.Win.ElTabelle.MoveStatus.ForceMove
                bln移動条件 = True
            Case Else
                bln移動条件 = True
        End Select
        ''ズラシ条件を満たなければ移動しない
        If (fncCheckSet_MrsValue(sender, bln移動条件)) Then
            subDisp_MeisaiArray(row)
            subTotal_Mrs()
        Else
            ' Cancelling keeps the cursor in the cell whose value failed the check.
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Runs when the grid loses focus, and always checks with a move condition of False. It is
    ''' skipped when there is no active row or while values or focus are being set in code
    ''' (mblnChk_Cancel).
    ''' </summary>
    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated

        Dim row As Integer
        Dim bln結果 As Boolean
        Dim bln移動条件 As Boolean

        bln移動条件 = False
        bln結果 = False

        row = mrsMEISAI.ActiveMRowIndex
        '初期エラーのとき
        If row < 0 Or mblnChk_Cancel = True Then
            Exit Sub
        End If

        'ズラシ条件を満たなければ移動しない
        bln結果 = fncCheckSet_MrsValue(sender, bln移動条件)
        If bln結果 = True Then
            subDisp_MeisaiArray(row)            '入力内容をデータ配列に転送
            subTotal_Mrs()
        Else
            ' On failure, focus returns to the grid and mblnFlgMrsNG is set, but only when the
            ' active row is not the last one. With MaxMRows 5, row 3 gives 4 < 5 and focus
            ' returns; row 4 gives 5 < 5, so focus is not reclaimed.
            If row + 1 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Focus()
                mblnFlgMrsNG = True
            End If
        End If


    End Sub

End Class
