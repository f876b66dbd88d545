' Builds and reconciles the slip-level totals of the sales entry form, loads an existing slip for
' display, and drives the slip and master search dialogs. Detail rows live in the shared array
' gudtMeisai, with grid row i held at index i+1, and gudtGoukei(1) holds the single totals record.
' subAdd売上合計_区分0 fills that record from the rows and header labels, and ReSetURKEI pushes a totals
' record's tax amounts back onto the rows so the row shares add up exactly. subReSetMeisai and
' subSetDKIN adjust one row, for an apportioned subtotal discount and for department cost. Loading
' a slip runs fncGetDenpCount to fill gobjURTZ's key from the header, then fncGet_1伝票 to check and
' read it, then sub表示_1伝票 to copy rows and show totals, undoing the sign conventions used when the
' totals record is built.
Imports System.Data.Common
Imports System.Data.OracleClient

'************************************************************************************************
'*　クラス名        ：frmYA0501 (Frm売上データINPUT)
'*
'*　機能          　 ：売上伝票情報の登録、修正、削除、照会をする。
'*
'*  備考            ：
'*
'*　作成日　        ：2010/06/02
'************************************************************************************************
Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

#Region "変数定義(Xml保存用)"

    Public Structure XmlData
        Public Xml名称 As String
        Public XmlMyPrinter As String
        Public Xml区分 As String
        Public Xml納品書印刷 As String
        Public Xml店舗 As String
        Public Xml顧客 As String
        Public Xml客層 As String
        Public Xml担当者 As String
        Public Xml備考 As String
        Public Xmlレジ番号 As String
        Public Xml売上日付 As String
        Public Xml伝票番号 As String
    End Structure

#End Region

#Region "サブルーチン"

    ''' <summary>
    ''' Sums only rows not flagged deleted, by tax kind: kind 0 adds the tax-excluded amount, kind 1
    ''' adds the tax-included amount and its embedded tax, kind 2 adds the tax-included amount, and
    ''' other kinds are ignored. Tax on external-tax rows is computed once on their combined total
    ''' rather than per row, so it can differ from a sum of row taxes; ReSetURKEI spreads such a
    ''' total back across the rows.
    ''' </summary>
    Public Sub subAdd売上合計_区分0(ByVal dec小計値引額 As Decimal, ByVal blnFlg初期化 As Boolean)
        '-----------------------------------------------------------------------
        '機能 :合計金額の設定
        '
        '引数 :
        '       ByVal  dec小計値引額 As Decimal 小計値引額
        '
        '       ByVal  blnFlg初期化 As Boolean 初期化フラグ,False=クリアしない,True=クリアする
        '
        '戻値 :  なし
        '
        '備考 :  なし
        '
        '-----------------------------------------------------------------------
        Dim intLOOP1 As Integer = 0
        Dim dec課税額 As Decimal = 0
        Dim dec外税額 As Decimal = 0
        Dim dec内税額 As Decimal = 0
        Dim dec消費税 As Decimal = 0
        Dim dec非課税額 As Decimal = 0

        'Excel出力条件の卸区分
        Dim dec卸区分 As Decimal = 0

        '-------------------------------------------------------------
        '区分(O:売上　/　1:返品)をチェックする
        '-------------------------------------------------------------
        If Me.chkPrint.Checked = True Then
            ' 0 when printing is not checked; otherwise 1 for the first category and -1 for any
            ' other. sub表示_1伝票 restores the check box from this value, treating any nonzero value
            ' as checked.
            dec卸区分 = IIf(Me.cboKUBUN.SelectedIndex = 0, 1, -1)
        End If

        '-------------------------------------------------------------
        'データレコードを集計する
        '-------------------------------------------------------------
        For intLOOP1 = 0 To (Me.mrsMEISAI.MaxMRows - 2) Step 1

            ' Loop index 0 reads gudtMeisai(1); element 0 of the row array is never summed.
            If gudtMeisai(intLOOP1 + 1).intchkDelete = 0 Then
                Select Case gudtMeisai(intLOOP1 + 1).intTAXKUBN
                    Case 0
                        '外税
                        dec外税額 += gudtMeisai(intLOOP1 + 1).decURKEN
                    Case 1
                        '内税
                        dec内税額 += gudtMeisai(intLOOP1 + 1).decURKES
                        dec消費税 += gudtMeisai(intLOOP1 + 1).decURKES - gudtMeisai(intLOOP1 + 1).decURKEN
                    Case 2
                        '非課税
                        dec非課税額 += gudtMeisai(intLOOP1 + 1).decURKES
                End Select
            End If

        Next intLOOP1
        '課税額計算
        dec課税額 = fncGet税込額(dec外税額, gint端数処理, 0) - dec外税額
        ' ReDim without Preserve discards every earlier totals record; without the flag, the
        ' existing array is kept and only element 1 is overwritten below.
        If blnFlg初期化 = True Then
            ReDim gudtGoukei(1)
        End If

        '-------------------------------------------------------------
        '金額の集計を行う
        '-------------------------------------------------------------
        '合計レコード
        With gudtGoukei(1)
            .intGYO = 1
            .lngTANTO = fncCheck_CLng(txtTanto.Text)
            .intKYKSO = fncCheck_CInt(txt客層.Text)
            ' The six-digit time string is converted implicitly to the integer field, so a time
            ' before ten o'clock loses its leading zero.
            .intUTIME = Format(Now(), "HHmmss")
            .intDKUBN = 0
            .DecDATA1 = 1

            ' Count and total are read back from the formatted labels, so thousands separators are
            ' removed before conversion.
            .DecDATA2 = Replace(lblTkosu.Text, ",", "")
            .DecDATA3 = CDec(Replace(lblTotal.Text, ",", ""))

            ' DATA4 stores all discounts as one negative number: the line discount label plus the
            ' slip subtotal discount. Example: a label of 100 and a subtotal discount of 50 give
            ' -150, DATA6 becomes -50, and sub表示_1伝票 recovers the label as -(-150 - -50) = 100.
            .DecDATA4 = -1 * CDec(Replace(lblTNebiki.Text, ",", ""))
            .DecDATA4 += -1 * dec小計値引額                                   '### 20130225 伝票単位の値引金額にする MOD

            ' The subtotal discount kind is stored only when the subtotal discount is positive;
            ' zero or negative amounts record kind 0.
            .DecDATA5 = IIf(0 < dec小計値引額, gint小計値引区分, 0)

            .DecDATA6 = -1 * dec小計値引額

            .DecDATA7 = dec外税額
            .DecDATA8 = dec内税額
            .DecDATA9 = dec非課税額
            .DecDATA10 = dec課税額
            .DecDATA11 = dec消費税
            .DecDATA12 = 0
            .DecDATA13 = dec卸区分

            .strMEMO1 = txtBiko.Text
            .strMEMO2 = " "
        End With

    End Sub

    '粗利集計時にセットする
    Private Sub subSetDKIN(ByVal decHKIN As Decimal, ByVal intIndex As Integer)
        ' Looks up the row's department for the current company and replaces the row's cost fields
        ' only if the lookup succeeds; otherwise the row is left as it was. Unit cost is decHKIN
        ' times the department cost rate percent, rounded to a whole amount, so 1000 at 60 gives
        ' 600. The department's sales tax kind decides whether that figure is the tax-excluded
        ' price (0) or the tax-included price (1), with the other derived; for kind 2 both are
        ' equal. Extended costs multiply by quantity and round with gintRound原価.
        Dim intBUMON As Integer
        Dim decDKIN As Decimal
        Dim decDKINS As Decimal
        Dim decWork As Decimal

        decDKIN = 0
        decDKINS = 0
        decWork = 0

        '部門の売上掛け率を反映する　集計単価
        intBUMON = gudtMeisai(intIndex).intBUMON

        ' A fresh one-element array carries the lookup key, and element 0 is read back for the
        ' rate and tax kind, so earlier lookup data in gobjBumon is dropped.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}

        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社

        gobjBumon.mudtBUMON(0).mintCD = intBUMON

        If gobjBumon.fnc部門_get() = True Then

            '粗利集計単価
            decWork = (decHKIN * gobjBumon.mudtBUMON(0).mdecGENKARITU) / 100

            '再四捨五入
            decWork = fncRound(decWork, 0, gint端数処理)

            '内外税区分　計算
            Select Case gobjBumon.mudtBUMON(0).mintURITAX
                Case 0 '外税

                    decDKIN = decWork
                    decDKINS = fncGet税込額(decDKIN, gint端数処理, intBUMON)

                Case 1 '内税

                    decDKINS = decWork
                    decDKIN = fncGet税抜額(decDKINS, gint端数処理, intBUMON)

                Case 2 '非課税点

                    decDKINS = decWork
                    decDKIN = decWork

            End Select

            'セット
            With gudtMeisai(intIndex)

                .decDKIN = decDKIN      '税抜
                .decDKINS = decDKINS    '税込
                '単価 * 個数
                .decDKEI = fncRound(.decDKIN * .decKOSU, 0, gintRound原価)
                '単価 * 個数
                .decDKEIS = fncRound(.decDKINS * .decKOSU, 0, gintRound原価)

            End With
        End If
    End Sub

    Private Sub mrsMEISAI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mrsMEISAI.MouseDown
        Me.mintMouseX = e.X
    End Sub

    ''' <summary>
    ''' Applies one row's share of the slip subtotal discount. A zero share only records 0 in
    ''' decSKEIANBN and leaves all amounts untouched. A nonzero share on a row with discount kind 0
    ''' changes it to kind 6. Internal-tax rows take the share off the tax-included amount and
    ''' derive the tax-excluded one; every other tax kind takes it off the tax-excluded amount and
    ''' derives the tax-included one. The discount on the other basis is then recomputed as the list
    ''' extension minus the new amount.
    ''' </summary>
    Private Sub subReSetMeisai(ByRef udtM As clsURTZ.ClsURTZ.Data_M, ByVal dec小計値引_按分額 As Decimal)
        udtM.decSKEIANBN = dec小計値引_按分額
        If udtM.intNKUBN = 0 And dec小計値引_按分額 <> 0 Then
            udtM.intNKUBN = 6
        End If

        If 0 <> dec小計値引_按分額 Then
            '内税
            If 1 = udtM.intTAXKUBN Then

                udtM.decNEBKS = udtM.decNEBKS + dec小計値引_按分額

                udtM.decURKES = udtM.decURKES - dec小計値引_按分額

                udtM.decURKEN = fncGet税抜額(udtM.decURKES, gint端数処理, udtM.intBUMON)
                udtM.decNEBK = udtM.decUKEI - udtM.decURKEN
            Else
                udtM.decNEBK = udtM.decNEBK + dec小計値引_按分額

                udtM.decURKEN = udtM.decURKEN - dec小計値引_按分額

                udtM.decURKES = fncGet税込額(udtM.decURKEN, gint端数処理, udtM.intBUMON)
                udtM.decNEBKS = udtM.decUKEIS - udtM.decURKES
            End If

            If udtM.decKOSU <> 0 Then
                ' Int rounds down, so an amount of 1000 over a quantity of 3 gives a unit price of
                ' 333. A zero quantity sets both unit prices to 0 instead of dividing.
                udtM.decURKINS = Int(udtM.decURKES / udtM.decKOSU)
                udtM.decURKIN = Int(udtM.decURKEN / udtM.decKOSU)
            Else
                udtM.decURKINS = 0
                udtM.decURKIN = 0
            End If
        End If

    End Sub

    '金額再計算
    Private Sub ReSetURKEI(ByVal udtGoukei As clsURTZ.ClsURTZ.Data_T)
        ' Spreads the tax totals of udtGoukei back over undeleted rows. For internal-tax rows,
        ' each row's tax is its tax-included amount times DATA11 over DATA8. For external-tax
        ' rows, it is the tax-excluded amount times DATA10 over DATA7. Both round half away from
        ' zero. The rounding remainder is then handed out one unit at a time, starting from the
        ' row with the largest amount. Example: three internal rows of 110, with tax 10 over 330,
        ' each get 3, leaving 1 for one of the largest rows.
        Dim dec内税額 As Decimal
        Dim dec消費税 As Decimal
        Dim dec外税額 As Decimal
        Dim dec課税額 As Decimal
        Dim decAmount As Decimal
        Dim decTax As Decimal
        Dim intLOOP1 As Integer
        Dim intLOOP2 As Integer
        ' Parallel arrays of amounts as sort keys and their row indexes. Element 0 and rows
        ' outside the pass hold -1, so the correction skips them.
        Dim decTaxArray(0 To mrsMEISAI.MaxMRows - 1) As Decimal
        Dim intTaxArray(0 To mrsMEISAI.MaxMRows - 1) As Integer

        dec内税額 = udtGoukei.DecDATA8
        dec消費税 = udtGoukei.DecDATA11
        dec外税額 = udtGoukei.DecDATA7
        dec課税額 = udtGoukei.DecDATA10
        decAmount = 0
        Dim int税差額 As Integer = 0

        If dec内税額 <> 0 Then
            intTaxArray(0) = -1
            For intLOOP1 = 0 To (Me.mrsMEISAI.MaxMRows - 2) Step 1
                intLOOP2 = intLOOP1 + 1
                If gudtMeisai(intLOOP2).intTAXKUBN = 1 _
                    And gudtMeisai(intLOOP2).intchkDelete = 0 Then
                    decTax = Math.Round((gudtMeisai(intLOOP2).decURKES * dec消費税) / dec内税額, MidpointRounding.AwayFromZero)
                    gudtMeisai(intLOOP2).decURKEN = gudtMeisai(intLOOP2).decURKES - decTax

                    If gudtMeisai(intLOOP2).decKOSU <> 0 Then
                        gudtMeisai(intLOOP2).decURKIN = gudtMeisai(intLOOP2).decURKEN / gudtMeisai(intLOOP2).decKOSU
                    End If
                    decAmount += decTax
                    decTaxArray(intLOOP2) = gudtMeisai(intLOOP2).decURKEN
                    intTaxArray(intLOOP2) = intLOOP2
                Else
                    intTaxArray(intLOOP2) = -1
                End If
            Next

            ' 対象行を金額順に並び替え
            Array.Sort(decTaxArray, intTaxArray)

            ' 按分額と消費税差額を補正
            int税差額 = dec消費税 - decAmount
            ' The difference is held as an Integer, so a fractional difference is rounded first.
            ' Each sweep goes from the largest amount down and moves one unit per eligible row,
            ' and sweeps repeat until the difference is zero. A positive difference lowers the
            ' tax-excluded amount, which raises that row's tax.
            Do While int税差額 <> 0
                For intLOOP1 = intTaxArray.Length - 1 To 0 Step -1
                    If int税差額 = 0 Then
                        Exit For
                    End If
                    intLOOP2 = intTaxArray(intLOOP1)
                    If intLOOP2 >= 0 Then
                        If gudtMeisai(intLOOP2).intTAXKUBN = 1 _
                            And gudtMeisai(intLOOP2).intchkDelete = 0 Then
                            If int税差額 > 0 Then
                                gudtMeisai(intLOOP2).decURKEN -= 1
                                int税差額 -= 1
                            Else
                                gudtMeisai(intLOOP2).decURKEN += 1
                                int税差額 += 1
                            End If
                            If gudtMeisai(intLOOP2).decKOSU <> 0 Then gudtMeisai(intLOOP2).decURKIN = gudtMeisai(intLOOP2).decURKEN / gudtMeisai(intLOOP2).decKOSU
                        End If
                    End If
                Next
            Loop
        End If

        If dec外税額 <> 0 Then
            ' The arrays are rebuilt so keys and indexes from the internal-tax pass do not enter
            ' this sort.
            ReDim decTaxArray(0 To mrsMEISAI.MaxMRows - 1)
            ReDim intTaxArray(0 To mrsMEISAI.MaxMRows - 1)
            decAmount = 0
            intTaxArray(0) = -1
            For intLOOP1 = 0 To (Me.mrsMEISAI.MaxMRows - 2) Step 1
                intLOOP2 = intLOOP1 + 1
                If gudtMeisai(intLOOP2).intTAXKUBN = 0 _
                    And gudtMeisai(intLOOP2).intchkDelete = 0 Then
                    decTax = Math.Round((gudtMeisai(intLOOP2).decURKEN * dec課税額) / dec外税額, MidpointRounding.AwayFromZero)
                    gudtMeisai(intLOOP2).decURKES = gudtMeisai(intLOOP2).decURKEN + decTax

                    If gudtMeisai(intLOOP2).decKOSU <> 0 Then
                        gudtMeisai(intLOOP2).decURKINS = gudtMeisai(intLOOP2).decURKES / gudtMeisai(intLOOP2).decKOSU
                    End If
                    decAmount += decTax
                    decTaxArray(intLOOP2) = gudtMeisai(intLOOP2).decURKES
                    intTaxArray(intLOOP2) = intLOOP2
                Else
                    intTaxArray(intLOOP2) = -1
                End If
            Next

            ' 対象行を金額順に並び替え
            Array.Sort(decTaxArray, intTaxArray)

            ' 按分額と消費税差額を補正
            int税差額 = dec課税額 - decAmount
            ' Mirrors the internal pass, but here the tax-included amount moves: a positive
            ' difference adds one unit to it.
            Do While int税差額 <> 0
                For intLOOP1 = intTaxArray.Length - 1 To 0 Step -1
                    If int税差額 = 0 Then
                        Exit For
                    End If
                    intLOOP2 = intTaxArray(intLOOP1)
                    If intLOOP2 >= 0 Then
                        If gudtMeisai(intLOOP2).intTAXKUBN = 0 _
                            And gudtMeisai(intLOOP2).intchkDelete = 0 Then
                            If int税差額 > 0 Then
                                gudtMeisai(intLOOP2).decURKES += 1
                                int税差額 -= 1
                            Else
                                gudtMeisai(intLOOP2).decURKES -= 1
                                int税差額 += 1
                            End If
                            If gudtMeisai(intLOOP2).decKOSU <> 0 Then gudtMeisai(intLOOP2).decURKINS = gudtMeisai(intLOOP2).decURKES / gudtMeisai(intLOOP2).decKOSU
                        End If
                    End If
                Next
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Warns and returns False when the count for the header key is negative (check error) or zero
    ''' (no such slip). Otherwise it returns the result of reading the slip through gobjURTZ, whose
    ''' key fncGetDenpCount has just filled.
    ''' </summary>
    Private Function fncGet_1伝票() As Boolean
        Dim strMsg As String = ""
        Dim lngCount As Integer = fncGetDenpCount()

        If 0 > lngCount Then
            strMsg = "伝票番号のチェック エラー。"
        End If

        If 0 = lngCount Then
            strMsg = "この売上伝票はありません。"
        End If

        If strMsg <> "" Then
            strMsg = strMsg & vbCrLf & "処理を中止します"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return gobjURTZ.FncURTZ_DATA_Get()

    End Function

    ''' <summary>
    ''' Copies the rows and totals that gobjURTZ has loaded into the form, so it depends on a
    ''' successful read first. Row arrays get five spare elements beyond the read count, and rows
    ''' are copied starting at index 0 so the object's indexing is kept.
    ''' </summary>
    Private Sub sub表示_1伝票()
        '総計を取得する
        gintReadMax = gobjURTZ.mintM_Raed_Max
        ReDim gudtMeisai(gintReadMax + 5)
        ReDim gdec割引率Old(gintReadMax + 5)

        '読込んだデータをグローバル変数へ移す
        gobjURTZ.mudtM.CopyTo(gudtMeisai, 0)

        'ヘッダー部を表示する
        '伝票単位の値引大区分、消費税区分を設定
        sub表示HeddaKey(gobjURTZ.mudtKey, gobjURTZ.mudtT(1))

        'Gridを表示する
        Call subDisp_MrsGrid(gobjURTZ.mudtKey, gintReadMax)

        '-----------------------------------------------------------------
        With gobjURTZ
            lblTkosu.Text = Format(.mudtT(1).DecDATA2, "##,###,###,##0")
            ' The shown subtotal is total minus tax minus the subtotal discount, because DATA6
            ' holds that discount negated.
            lblTURkei.Text = Format(.mudtT(1).DecDATA3 - .mudtT(1).DecDATA10 + .mudtT(1).DecDATA6, "##,###,###,##0")
            lblTtax.Text = Format(.mudtT(1).DecDATA10, "##,###,###,##0")
            lblTotal.Text = Format(.mudtT(1).DecDATA3, "##,###,###,##0")
            lblTNebiki.Text = Format(-1 * (.mudtT(1).DecDATA4 - .mudtT(1).DecDATA6), "##,###,###,##0")
            txt小計値引.Text = Format(.mudtT(1).DecDATA6 * -1, "##,###,###,##0")
            ' Any nonzero DATA13 (1 or -1 as stored by subAdd売上合計_区分0) checks the box.
            chkPrint.Checked = CBool(.mudtT(1).DecDATA13)

            gint小計値引区分 = CInt(.mudtT(1).DecDATA5)
        End With

        '処理区分をFkeyへセット
        Call sub処理区分Fkey設定(genmMode)
        'まずはすべてロック
        cboKUBUN.Enabled = False
        txtTenpo.Enabled = False
        cboTenpo.Enabled = False
        txt顧客.Enabled = False
        txtDDate.Enabled = False
        txtDenp.Enabled = False
        txtRegi.Enabled = False
        txt小計値引.Enabled = True              '### 20130225 伝票単位の値引金額編集許可

        '修正時、グリッド移動
        If genmMode = 処理Mode.変更 Then

            ' In change mode, focus goes to the grid's first cell and then one step on. In delete
            ' mode, the function-key bar shows the prompt and focuses key 12.
            Me.mrsMEISAI.Focus()
            Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.CellHome)
            Me.mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.MoveNext)

        ElseIf genmMode = 処理Mode.削除 Then
            CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
            CntFP.cntsubFP_Disp(5)
            CntFP.cntsubFP_Focus(12)
        End If

    End Sub

    ''' <summary>
    ''' Opens the slip search dialog with company, category (combo index plus one), slip date and
    ''' store filled in. Only when the dialog reports a choice are the header boxes overwritten with
    ''' the chosen slip's key, and the return value says whether that happened.
    ''' </summary>
    Private Function fnc検索_FrmDENP_GET() As Boolean
        Dim blnRC As Boolean = False

        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate
            .gintInMode = 1
            .gintInDenpNo = 35
            .gintInIKaisya = gintIni会社
            .gintIn区分 = cboKUBUN.SelectedIndex + 1
            .gintIn処理日付 = 99999999
            .gintIn伝票日付 = fncCheck_CInt(txtDDate.Text)
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .glngIn顧客 = 0
        End With

        mobjDENP_Get.ShowDialog()
        Me.Refresh()

        If mobjDENP_Get.gblnOutFlag = True Then
            With mobjDENP_Get
                cboKUBUN.SelectedIndex = .gintOut区分 - 1
                ' The date is an eight-digit integer, and the format inserts slashes after the
                ' fourth and sixth digits.
                txtDDate.Text = Format(.gintOut伝票日付, "0000/00/00")
                txtTenpo.Text = .gintOut店舗.ToString()
                txtDenp.Text = .gintOut伝票番号.ToString()
                txt顧客.Text = .glngOut顧客.ToString()
                txtRegi.Text = .gintOutレジ番号.ToString()
            End With
            blnRC = True
        End If

        Return blnRC
    End Function

    ''' <summary>
    ''' Configures the shared master search dialog and returns the chosen code, or -1 when nothing
    ''' is chosen. A negative intMaster opens the master given by its absolute value but picks a
    ''' different follow-up: -14 copies the code into slot 8 of CntHP and calls subTANTO_Get(True),
    ''' 5 leaves focus where it is, and any other value moves focus to the next control. The
    ''' optional label receives the chosen name with trailing spaces removed.
    ''' </summary>
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long
        Dim lngRC As Long = -1

        With gFrmMs_Get
            ' Every input is reset first because the dialog object is global and reused between
            ' calls.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社

            ' Masters 3, 5, 8 and 22 show a range filter. Master 13 sets a range and sub-master 20
            ' but keeps the filter hidden. Other masters get no filter.
            Select Case .mintInMaster
                Case 3
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999
                Case 5
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999
                Case 8
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999999
                Case 13
                    .mblnInCond1_Flag = False
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999999999
                    .mstrInCond1_Name = "客層:"
                    .mintInMasterSub = 20
                Case 22
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "得意先:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999999999999
            End Select

            If .mblnInCond1_Flag = True Then
                .Height = 500
                If .mblnInCond2_Flag = True Then
                    .Height = 525
                End If
            End If
        End With

        ' mblnChk_Cancel is True only while the dialog is open.
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False

        With gFrmMs_Get
            If .mblnOutFlag = True Then
                Select Case intMaster
                    Case -14
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString()
                        Call subTANTO_Get(True)
                    Case 5
                    Case Else
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                lngRC = .mlngOutCD
                If lblNM IsNot Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd()
                End If
            End If
        End With

        Return lngRC
    End Function

    ''' <summary>
    ''' Fills gobjURTZ's key from the header and returns FncURTZ_Check(False); fncGet_1伝票 treats a
    ''' negative result as an error and zero as not found. The same slip date text feeds both
    ''' intS_DATE and intDDATE.
    ''' </summary>
    Private Function fncGetDenpCount() As Integer
        gobjURTZ.mintKaisya = gintIni会社

        With gobjURTZ
            .mudtKey.intKAISYA = gintIni会社
            .mudtKey.intS_DATE = fncCheck_CInt(txtDDate.Text)
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intREGNO = fncCheck_CInt(txtRegi.Text)
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1

            gobjKmf.mintKaisya = gintIni会社
            ' The typed customer code is resolved through the customer master; if the lookup
            ' fails, the key uses 0 rather than the typed value.
            If gobjKmf.fncGetByCCD(fncCheck_CLng(txt顧客.Text)) = True Then
                .mudtKey.lngKYAKU = gobjKmf.mudtKMF(0).mlngCD
            Else
                .mudtKey.lngKYAKU = 0
            End If

            .mudtKey.intDDATE = fncCheck_CInt(txtDDate.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)
        End With

        Return gobjURTZ.FncURTZ_Check(False)
    End Function

#End Region

End Class
