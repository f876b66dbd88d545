' Validates and applies each cell edit in the mrsMEISAI detail grid, and keeps the detail array
' gudtMeisai in step with it. fncCheckSet_MrsValue branches on the active cell key. JAN and
' department codes are looked up through the shared gobjSYOHN and gobjBumon buffers and copied
' into the array by subSet_MeisaiArray. Quantity, price, discounted-price and rate edits recompute
' the row's totals through subSet_CellKOSU, fncCell_HKIN and fncCell_URKIN. Every method here maps
' grid row n to array element n + 1. Filling the last grid row appends a new row captioned "*", up
' to gintMaxGYO rows.
Option Strict Off
Option Explicit On

Imports MultiRow = GrapeCity.Win.ElTabelle.MultiRowSheet
Imports Row = GrapeCity.Win.ElTabelle.Row
Imports Cell = GrapeCity.Win.ElTabelle.Cell
Imports Cells = GrapeCity.Win.ElTabelle.Cells
Imports GrapeCity.Win.ElTabelle

Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False to reject the edit and keep the user in the cell, and True to accept it.
    ''' bln矢印key marks a move made by arrow key: it stops the automatic jump to KOSU and the
    ''' department label, and in the price helpers it lets an unchanged value count as no change.
    ''' </summary>
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Boolean
        '   機能      :指定されたコントロールの入力条件をチェックをする
        '   返り値    :fncCheckSet_MrsValue = 判定結果
        '              :   True  = OK
        '              :   False = エラー    (エラー メッセージ セット済)
        '   機能説明  :
        '   備考      :
        Dim intMRow As Integer
        ' decWAR serves two uses: in the HKIN and URKIN branches it holds a computed rate, and in
        ' the WARIBIKI branch it holds the typed rate.
        Dim decKOSU, decDKIN_N, decURKIN_N, decKIN, decWAR, decURKIN_W As Decimal
        Dim decKen As Decimal
        Dim strMSG As String

        ' ActiveMRowIndex is zero-based, so gudtMeisai is always addressed with intMRow + 1.
        intMRow = mrsMEISAI.ActiveMRowIndex
        strMSG = ""

        'ﾃｰﾌﾞﾙ(gudtMeisai)のカウントを1つ増やす
        If gintMaxGYO <= intMRow Then
            ' Rows at index gintMaxGYO or above are refused. With gintMaxGYO = 50, rows 0 to 49
            ' are accepted, while row 50 gets this warning, sends the cursor back to the last row
            ' and rejects the edit.
            strMSG = "登録は最大 " & gintMaxGYO & "行までです。  追加出来ません。"
            MessageBox.Show(strMSG, "確認", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            mrsMEISAI.KeyAction(MKeyAction.LastMRow)
            Return False
        End If
        ' Both arrays grow to MaxMRows + 5 whenever they cannot hold index MaxMRows, so element
        ' intMRow + 1 always exists. For example, UBound 10 with MaxMRows 11 resizes to 16;
        ' Preserve keeps the rows already entered.
        If UBound(gudtMeisai) < mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + 5)
            ReDim Preserve gdec割引率Old(mrsMEISAI.MaxMRows + 5)
        End If

        ' Each branch handles only the column being left. Branches that fall out of the Select are
        ' accepted by the final Return True.
        Select Case mrsMEISAI.ActiveCellKey
            Case "JAN"  'JAN CD
                ' A JAN of "0" means the row is entered by department instead of by product.
                If mrsMEISAI.ActiveCell.Text = "0" Then
                    '部門扱いの明細登録 
                    If gblnBumonIsCode Then
                        '部門扱いの明細登録 
                        mrsMEISAI.Item(intMRow, "ITEM").CanActivate = True    '商品CD入力可能
                        ' In department-code mode the department and price cells of this row
                        ' become editable. Product rows lock them again further down.
                        mrsMEISAI.Item(intMRow, "HKIN").CanActivate = True
                        If bln矢印key = False Then
                            ' The department-mode label is written only for moves that are not
                            ' arrow-key moves.
                            mrsMEISAI.Item(intMRow, "JAN_NM").Text = gstrMsg部門扱い
                        End If
                        '配列に既存データがある場合取得
                        If gudtMeisai(intMRow + 1).lngJAN > 0 Then
                            ' When the row already held a product, the name cell is cleared and
                            ' the array row is rebuilt through subSet_MeisaiArray from a newly
                            ' allocated single-entry product buffer with size class 0, instead of
                            ' from the earlier product.
                            mrsMEISAI.Item(intMRow, "JAN_NM").Text = ""
                            gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
                            subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0), 0)
                        End If
                        Return True
                    Else
                        ' Outside department-code mode, a 0 is accepted only on the last "*" row,
                        ' which lets the user leave the blank new row. Anywhere else it is
                        ' rejected.
                        If intMRow = mrsMEISAI.MaxMRows - 1 Then
                            '最終行の場合、部門を実行
                            Return True
                        End If
                        Return False
                    End If
                End If
                ' Product rows take their department and price from the master, so these two cells
                ' are locked.
                mrsMEISAI.Item(intMRow, "ITEM").CanActivate = False
                mrsMEISAI.Item(intMRow, "HKIN").CanActivate = False
                '「0」以外の場合、JANCD入力可能 & JANチェック
                If fncCheckJAN_Tool(mrsMEISAI.ActiveCell.Text, mblnChk_Cancel) = False Then
                    Return False
                End If

                ' Re-entering the JAN already stored for this row skips the master lookup, so
                ' prices and discounts typed earlier are kept.
                If gudtMeisai(intMRow + 1).lngJAN = CLng(mrsMEISAI.ActiveCell.Value) Then
                    '同じ場合は 数量へ
                    If bln矢印key = False Then
                        mrsMEISAI.ActiveCellKey = "KOSU"
                    End If
                    Return True
                End If

                ' fncCell_JAN returns "" on success, or else the message to show. On success it
                ' has already filled the row's cells and its array element.
                strMSG = fncCell_JAN(intMRow)
                If strMSG <> "" Then
                    If mblnChk_Cancel = False Then      'キャンセルJANコードでない場合
                        MessageBox.Show(strMSG, "確認", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Return False
                End If

                With mrsMEISAI
                    ' Appends an input row when the last row was just filled and MaxMRows is at
                    ' most gintMaxGYO. Example: with MaxMRows 3 and intMRow 2, row 2 gets the
                    ' caption "3", MaxMRows becomes 4, and row 3 gets the caption "*".
                    If intMRow + 1 = .MaxMRows Then
                        If .MaxMRows <= gintMaxGYO Then
                            '1行追加 begin
                            .RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString
                            .MaxMRows += 1
                            .RowHeaders(.MaxMRows - 1, 0, 0).Caption = "*"
                            '1行追加 end 
                        End If
                    End If
                End With
                ' After a new valid JAN the cursor moves to quantity, unless arrow keys are
                ' driving navigation.
                If bln矢印key = False Then
                    mrsMEISAI.ActiveCellKey = "KOSU"
                End If
            Case "ITEM" '部門CD
                ' A 0 on the last row lets the user leave the new row without a department lookup.
                If intMRow = mrsMEISAI.MaxMRows - 1 Then
                    '最終行の場合、JANCD & 部門CDが0の場合退避
                    If mrsMEISAI.ActiveCell.Text = "0" Then
                        Return True
                    End If
                End If
                '変更がない場合は終了
                If gudtMeisai(intMRow + 1).intBUMON = CInt(mrsMEISAI.ActiveCell.Text) _
                    AndAlso mrsMEISAI.ActiveCell.Text <> "0" Then
                    ' An unchanged nonzero department code leaves the array row alone, so prices
                    ' edited earlier survive.
                    Return True
                End If
                ' fncSet_CellBUMON shows its own message on failure, unless mblnChk_Cancel is set.
                If fncSet_CellBUMON(intMRow) = False Then
                    Return False
                End If
                ' Same row-append rule as the JAN branch.
                With mrsMEISAI
                    If intMRow + 1 = .MaxMRows Then
                        If .MaxMRows <= gintMaxGYO Then
                            '1行追加 begin
                            .RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString
                            .MaxMRows += 1
                            .RowHeaders(.MaxMRows - 1, 0, 0).Caption = "*"
                            '1行追加 end 
                        End If
                    End If
                End With
            Case "KOSU" '数量
                ' A quantity of zero is refused on every row except the last "*" row.
                decKOSU = CDec(mrsMEISAI.ActiveCell.Text)
                If decKOSU = 0 Then     '0は不可、但し最終行を除く
                    If intMRow < mrsMEISAI.MaxMRows - 1 Then Return False
                End If
                ' Example: UKIN 1000, URKIN 900 and quantity 3 give UKEI 3000, URKEN 2700 and NEBK
                ' 300.
                subSet_CellKOSU(intMRow, decKOSU)

            Case "HKIN" '販売金額
                ' The rate cell is refreshed only when fncCell_HKIN reports a change.
                decDKIN_N = CDec(mrsMEISAI.ActiveCell.Text)
                If fncCell_HKIN(intMRow, decDKIN_N, bln矢印key) = True Then
                    '外税の場合は割引額(%)を表示するため内金額を求める

                    With gudtMeisai(intMRow + 1)
                        ' Shown rate = discount total × 100 / sales total. Tax class 1 uses
                        ' tax-included totals and other classes use untaxed ones, so NEBK 300 with
                        ' UKEI 2000 shows 15. Convert.ToInt32 rounds halves to the even value, so
                        ' 12.5 shows 12. A zero total skips the update and leaves the previous
                        ' rate on screen.
                        If .intTAXKUBN = 1 Then
                            If 0 <> .decUKEIS Then
                                decWAR = (.decNEBKS * 100) / .decUKEIS
                                mrsMEISAI.Item(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWAR)
                            End If
                        Else
                            If 0 <> .decUKEI Then
                                decWAR = (.decNEBK * 100) / .decUKEI
                                mrsMEISAI.Item(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWAR)
                            End If
                        End If
                    End With
                    'セットが単品場合はセット上代にセット
                    If gudtMeisai(intMRow + 1).lngJAN = 0 And gudtMeisai(intMRow + 1).intBUMON > 0 Then
                        ' For department rows (JAN 0, department above 0), the entered price is
                        ' also passed to subSetDKIN for element intMRow + 1.
                        subSetDKIN(decDKIN_N, intMRow + 1)
                    End If
                End If

            Case "URKIN" '売上金額
                decURKIN_N = CDec(mrsMEISAI.ActiveCell.Text)
                ' Same rate refresh as the price branch, based on the totals fncCell_URKIN has
                ' just recomputed.
                If fncCell_URKIN(intMRow, decURKIN_N, bln矢印key) = True Then
                    '外税の場合は割引額(%)を表示するため内金額を求める
                    With gudtMeisai(intMRow + 1)
                        If .intTAXKUBN = 1 Then
                            If 0 <> .decUKEIS Then
                                decWAR = (.decNEBKS * 100) / .decUKEIS
                                mrsMEISAI.Item(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWAR)
                            End If
                        Else
                            If 0 <> .decUKEI Then
                                decWAR = (.decNEBK * 100) / .decUKEI
                                mrsMEISAI.Item(intMRow, "WARIBIKI").Value = Convert.ToInt32(decWAR)
                            End If
                        End If
                    End With
                End If

            Case "WARIBIKI" '割引
                decWAR = CDec(mrsMEISAI.ActiveCell.Text)
                ' A rate equal to gdec割引率Old for this row needs no recalculation.
                If decWAR = gdec割引率Old(intMRow + 1) Then
                    Return True
                End If

                '='-- 販売金額から割引率計算 --
                decKIN = CDec(mrsMEISAI.Item(intMRow, "HKIN").Value)
                ' The rate is applied to the price cell and turned into a discounted price. For
                ' example, HKIN 1980 at 10 gives a discount of 198 after rounding to whole units
                ' with gint値引端数処理, so 1782 is passed to fncCell_URKIN as if it had been typed into
                ' URKIN.
                decKen = (decKIN * decWAR) / 100
                decKen = fncRound(decKen, 0, gint値引端数処理)
                decURKIN_W = decKIN - decKen
                fncCell_URKIN(intMRow, decURKIN_W, bln矢印key)

        End Select

        ' Reached by every branch that did not reject the edit.
        Return True     '入力値をセットした場合true

    End Function


    ''' <summary>
    ''' Returns "", gstrMsg商品未登録 or gstrMsg部門未登録. Grid cells and gudtMeisai change only after both
    ''' lookups succeed.
    ''' </summary>
    Private Function fncCell_JAN(ByVal intMRow As Integer) As String
        '機能      :JAN 入力時の関連項目をセット
        '
        '返り値    :エラー情報
        '
        '機能説明  :
        '
        '備考      :

        '商品データ
        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
        ' Reallocating mudtSYOHN drops any earlier lookup result before the company, store (from
        ' txtTenpo) and JAN keys are filled in.
        With gobjSYOHN
            With .mudtSYOHN(0)
                .mintKAISYA = gintIni会社
                .mintTENPO = fncCheck_CInt(txtTenpo.Text)
                .mlngCD = CLng(mrsMEISAI.ActiveCell.Text)     'JANCD
            End With
            ' A product counts as found only when fnc商品_get succeeds and mintDELDATE is 0. A
            ' product that has a delete date is reported as unregistered.
            If .fnc商品_get = True And gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0 Then
            Else
                Return gstrMsg商品未登録
            End If
        End With
        ' The product's department must also exist in the department master.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON
        If gobjBumon.fnc部門_get = False Then
            Return gstrMsg部門未登録
        End If
        mrsMEISAI.Item(intMRow, "SIIRE_NM").Value = modYA0501MF_Get.fncGetNM_MyTable(gdtbSIIRE, gobjSYOHN.mudtSYOHN(0).mintSIIRE)
        ' ITEM shows the department code in department-code mode, and the department name
        ' otherwise.
        If gblnBumonIsCode Then
            mrsMEISAI.Item(intMRow, "ITEM").Value = gobjSYOHN.mudtSYOHN(0).mintBUMON
        Else
            mrsMEISAI.Item(intMRow, "ITEM").Value = gobjBumon.mudtBUMON(0).mstrNM
        End If
        mrsMEISAI.Item(intMRow, "KISETU").Value = modYA0501MF_Get.fncGetNM_MyTable(gdtb季節, gobjSYOHN.mudtSYOHN(0).mintKISETU)

        '割引率
        mrsMEISAI.Item(intMRow, "WARIBIKI").Value = 0
        '課税区分が部門に従う場合は部門の課税区分
        If gobjSYOHN.mudtSYOHN(0).mintURITAX = 9 Then
            ' A product tax class of 9 is replaced by the department's class before the row is
            ' stored. The rate cell was just set to 0, so subSet_MeisaiArray computes no discount
            ' for a newly entered product.
            gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
        End If
        '値引不可の品種かチェックする
        If gobjSYOHN.mudtSYOHN(0).mintNKUBN1 <> 0 Or _
           gobjBumon.mudtBUMON(0).mintNKUBN1 <> 0 Then
            '  値引率=0%
            mrsMEISAI.Item(intMRow, "WARIBIKI").Enabled = False
            ' If the product or the department has a nonzero mintNKUBN1, the rate and
            ' discounted-price cells are disabled. Otherwise they are enabled again, which matters
            ' when the row previously held a non-discountable item.
            mrsMEISAI.Item(intMRow, "URKIN").Enabled = False
        Else
            mrsMEISAI.Item(intMRow, "WARIBIKI").Enabled = True
            mrsMEISAI.Item(intMRow, "URKIN").Enabled = True
        End If

        '配列セット
        subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0), gobjBumon.mudtBUMON(0).mintSIZEKUBN)

        ' An empty string tells fncCheckSet_MrsValue the lookup succeeded.
        Return ""

    End Function

    ''' <summary>
    ''' Stores one product, or a department standing in for one, in gudtMeisai(intMRow + 1) and
    ''' derives the discounted unit prices and all row totals. It is called from fncCell_JAN, from
    ''' fncSet_CellBUMON and from the JAN "0" path.
    ''' </summary>
    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, _
                               ByVal udtSYOHN As clsSYOHN.mclsSYOHN.Data, ByVal intSIZEKUBN As Integer)
        '機能      :商品テーブルから
        '          :明細Arrayへと値のセットを行う
        '
        '返り値    :なし
        '
        '機能説明  :
        '
        '備考      :

        Dim decWAR, decKOSU As Decimal
        ' _K values are untaxed and _KS values tax-included. KEN is the discount amount and UR the
        ' discounted unit price.
        Dim decUR_K, decUR_KS, decKEN_K, decKEN_KS As Decimal
        Dim intMRow1 As Integer

        ' Rate and quantity are read from the grid cells, not from the array.
        decWAR = CDec(mrsMEISAI.Item(intMRow, "WARIBIKI").Value)
        decKOSU = CDec(mrsMEISAI.Item(intMRow, "KOSU").Value)

        ' Tax class 0 takes the discount on the untaxed price and derives the taxed one; other
        ' classes do the reverse. Int drops the fraction, so UKIN 1000 at 15 gives a discount of
        ' 150 and a discounted price of 850.
        If udtSYOHN.mintURITAX = 0 Then
            '割引額=売上金額×割引率（１円未満切捨て）
            decKEN_K = Int(udtSYOHN.mdecUKIN * decWAR / 100)
            '内値引後金額
            decUR_K = udtSYOHN.mdecUKIN - decKEN_K
            ' With no discount, the master's taxed price is copied instead of being recomputed
            ' through fncGet税込額.
            If decKEN_K = 0 Then
                decUR_KS = udtSYOHN.mdecUKINS
            Else
                decUR_KS = fncGet税込額(decUR_K, gint端数処理, udtSYOHN.mintBUMON)
            End If
        Else
            '割引額=売上金額（税込）×割引率（１円未満切捨て）
            decKEN_KS = Int(udtSYOHN.mdecUKINS * decWAR / 100)
            '内値引後金額（税込）
            decUR_KS = udtSYOHN.mdecUKINS - decKEN_KS
            ' Mirror case: the master's untaxed price is copied instead of going through
            ' fncGet税抜額.
            If decKEN_KS = 0 Then
                decUR_K = udtSYOHN.mdecUKIN
            Else
                decUR_K = fncGet税抜額(decUR_KS, gint端数処理, udtSYOHN.mintBUMON)
            End If
        End If

        ' intMRow1 is the array index that matches grid row intMRow.
        intMRow1 = intMRow + 1

        gudtMeisai(intMRow1).intLine = intMRow + 1                    '行
        gudtMeisai(intMRow1).intMKUBN = udtSYOHN.mintSETKUB            '調整区分(0,3は商品マスタ設定区分、1,2は売上集計上の区分)
        gudtMeisai(intMRow1).intBGYO = 0                               '親行
        gudtMeisai(intMRow1).lngTANTO = CLng(txtTanto.Text)                             '担当
        gudtMeisai(intMRow1).intSIIRE = udtSYOHN.mintSIIRE                '仕入先CD
        gudtMeisai(intMRow1).intMAKER = udtSYOHN.mintMAKER                'メーカーCD
        gudtMeisai(intMRow1).intBUMON = udtSYOHN.mintBUMON                '部門
        ' The competitor, mix, special-sale and old-value fields are reset only while intGYO is 0.
        ' Rows with a nonzero intGYO keep them when a new product is entered.
        If gudtMeisai(intMRow1).intGYO = 0 Then
            gudtMeisai(intMRow1).intKYKSU = 1                             '競合数
            gudtMeisai(intMRow1).intMIX = 0                               'MIX
            gudtMeisai(intMRow1).intTOKUBAI = 0                           '特売汎用
            gudtMeisai(intMRow1).intNKUBN = 0                             'N区分
            gudtMeisai(intMRow1).intKYKSO1 = 0                            '競合相手商品販売単価
            gudtMeisai(intMRow1).intZKOSIN = 0 '伝区入力ﾌｧｲﾙ           '在庫表修正(0:NULL,1以降)
            gudtMeisai(intMRow1).lngJan_Old = 0 '伝区入力ﾌｧｲﾙ         'JANCD(旧)
            gudtMeisai(intMRow1).decZKOSU_Old = 0 '伝区入力ﾌｧｲﾙ      '既存数量(旧)
            gudtMeisai(intMRow1).decZDKEI_Old = 0 '伝区入力ﾌｧｲﾙ      '既存上代額計(旧)
            gudtMeisai(intMRow1).decZUKEI_Old = 0 '伝区入力ﾌｧｲﾙ      '既存売上額(旧)
        End If
        gudtMeisai(intMRow1).lngJAN = udtSYOHN.mlngCD                 'JANCD
        gudtMeisai(intMRow1).intITAK = udtSYOHN.mintITAK              '委託区分
        gudtMeisai(intMRow1).intTAXKUBN = udtSYOHN.mintURITAX         '課税区分
        gudtMeisai(intMRow1).decKOSU = decKOSU                        '数量
        gudtMeisai(intMRow1).decDKIN = udtSYOHN.mdecDKIN             '販売額（税抜）
        gudtMeisai(intMRow1).decDKINS = udtSYOHN.mdecDKINS            '販売額（税込）
        gudtMeisai(intMRow1).decUKIN = udtSYOHN.mdecUKIN             '売上額（税抜）
        gudtMeisai(intMRow1).decUKINS = udtSYOHN.mdecUKINS             '売上額（税込）
        gudtMeisai(intMRow1).decURKIN = decUR_K                         '内値引金額（税抜）
        gudtMeisai(intMRow1).decURKINS = decUR_KS                        '内値引金額（税込）
        ' Each total is unit price × grid quantity. The discount totals are undiscounted minus
        ' discounted: UKIN 1000, URKIN 850 and quantity 2 give UKEI 2000, URKEN 1700 and NEBK 300.
        gudtMeisai(intMRow1).decDKEI = gudtMeisai(intMRow1).decDKIN * gudtMeisai(intMRow1).decKOSU                        '販売計（税抜）
        gudtMeisai(intMRow1).decDKEIS = gudtMeisai(intMRow1).decDKINS * gudtMeisai(intMRow1).decKOSU                       '販売計（税込）
        gudtMeisai(intMRow1).decUKEI = gudtMeisai(intMRow1).decUKIN * gudtMeisai(intMRow1).decKOSU                        '売上計（税抜）
        gudtMeisai(intMRow1).decUKEIS = gudtMeisai(intMRow1).decUKINS * gudtMeisai(intMRow1).decKOSU                        '売上計（税込）
        gudtMeisai(intMRow1).decURKEN = gudtMeisai(intMRow1).decURKIN * gudtMeisai(intMRow1).decKOSU                       '内値引計（税抜）
        gudtMeisai(intMRow1).decURKES = gudtMeisai(intMRow1).decURKINS * gudtMeisai(intMRow1).decKOSU                       '内値引計（税込）
        gudtMeisai(intMRow1).decNEBK = gudtMeisai(intMRow1).decUKEI - gudtMeisai(intMRow1).decURKEN '値引計金額 
        gudtMeisai(intMRow1).decNEBKS = gudtMeisai(intMRow1).decUKEIS - gudtMeisai(intMRow1).decURKES   '内値引計金額（税込）
        ' Allocation amounts start at 0 whenever a product or department is stored in the row.
        gudtMeisai(intMRow1).decSKEIANBN = 0 '売価按分計(税抜)　
        gudtMeisai(intMRow1).decMIXANBN = 0 'MIX按分計(税込) 
        gudtMeisai(intMRow1).decTAXANBN = 0 '内消費税額 

        ' The customer type comes from txt客層 through fncCheck_CInt.
        gudtMeisai(intMRow1).intKYKSO = fncCheck_CInt(txt客層.Text)    '客層
        gudtMeisai(intMRow1).strHINBAN = udtSYOHN.mstrHINBAN          '品番
        gudtMeisai(intMRow1).intCOLONO = udtSYOHN.mintCOLONO          '色番
        gudtMeisai(intMRow1).intSIZENO = udtSYOHN.mintSIZENO          'サイズ番号
        gudtMeisai(intMRow1).intKISETU = udtSYOHN.mintKISETU          '季節
        gudtMeisai(intMRow1).intKIKAKCD1 = udtSYOHN.mintKIKAKCD1      '企画キャラ
        gudtMeisai(intMRow1).intKIKAKCD2 = udtSYOHN.mintKIKAKCD2      '企画絵柄
        gudtMeisai(intMRow1).intKIKAKCD3 = udtSYOHN.mintKIKAKCD3      '企画ｻｲｽﾞ
        gudtMeisai(intMRow1).intKIKAKCD4 = udtSYOHN.mintKIKAKCD4      '企画分類
        gudtMeisai(intMRow1).intKIKAKCD5 = udtSYOHN.mintKIKAKCD5      '企画素材
        gudtMeisai(intMRow1).intKIKAKCD6 = udtSYOHN.mintKIKAKCD6      '企画
        gudtMeisai(intMRow1).intHINKUBN1 = udtSYOHN.mintHINKUBN1      '品区分(初年度)1
        gudtMeisai(intMRow1).intHINKUBN2 = udtSYOHN.mintHINKUBN2      '品区分(初年度)2
        gudtMeisai(intMRow1).intGENKA = udtSYOHN.mintGENKA            '原価区分
        gudtMeisai(intMRow1).intPRES = udtSYOHN.mintPRES              '特売伝票CD
        gudtMeisai(intMRow1).intJAN_Flag = 0
        gudtMeisai(intMRow1).strNAME = udtSYOHN.mstrNM                'アイテム名
        gudtMeisai(intMRow1).strCOLONAME = udtSYOHN.mstrCOLOR         '色名称
        gudtMeisai(intMRow1).strSIZENAME = udtSYOHN.mstrSSIZE         'サイズ名称
        gudtMeisai(intMRow1).intSIRTAX = udtSYOHN.mintSIRTAX          '仕入時内税区分

    End Sub

    ''' <summary>
    ''' Looks up the department typed in ITEM and, when it is found, stores a product-less row.
    ''' Otherwise it returns False after showing gstrMsg部門未登録, unless mblnChk_Cancel is set.
    ''' </summary>
    Private Function fncSet_CellBUMON(ByVal intMRow As Integer) As Boolean
        '機能      :商品部門入力時の関連項目をセット
        '
        '返り値    :なし
        '
        '機能説明  :
        '
        '備考      :

        Dim blnFlag As Boolean
        Dim strMSG As String

        strMSG = ""

        ' ReDim without Preserve clears the department buffer before its keys are set.
        ReDim gobjBumon.mudtBUMON(0)
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = CInt(mrsMEISAI.ActiveCell.Text)
        blnFlag = gobjBumon.fnc部門_get()
        If blnFlag = True Then
        Else
            strMSG = gstrMsg部門未登録
        End If
        If strMSG <> "" Then
            If mblnChk_Cancel = False Then      'キャンセルJANコードでない場合
                MessageBox.Show(strMSG, "確認", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Return False
        End If

        ' A new single-entry product buffer carries only the department's tax class, code,
        ' mintIKUBN (stored as mintITAK) and name. Its other fields stay as allocated when
        ' subSet_MeisaiArray copies it.
        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
        gobjSYOHN.mudtSYOHN(0).mintURITAX = gobjBumon.mudtBUMON(0).mintURITAX
        gobjSYOHN.mudtSYOHN(0).mintBUMON = gobjBumon.mudtBUMON(0).mintCD
        gobjSYOHN.mudtSYOHN(0).mintITAK = gobjBumon.mudtBUMON(0).mintIKUBN
        gobjSYOHN.mudtSYOHN(0).mstrNM = gobjBumon.mudtBUMON(0).mstrNM
        subSet_MeisaiArray(intMRow, gobjSYOHN.mudtSYOHN(0), gobjBumon.mudtBUMON(0).mintSIZEKUBN)

        ' Success means the array row now reflects the department.
        Return True

    End Function


    '       数量入力時の関連項目をセット
    Private Sub subSet_CellKOSU(ByVal intMRow As Integer, _
                               ByVal decKOSU As Decimal)
        '機能      :数量入力時の関連項目をセット
        '
        '返り値    :なし
        '
        '機能説明  :
        '
        '備考      :

        Dim intMRow1 As Integer

        ' Only the quantity changes: the stored unit prices are kept and every total is recomputed
        ' as unit price × quantity with no rounding. For example, URKINS 990 with quantity 4 gives
        ' URKES 3960.
        intMRow1 = intMRow + 1

        '数量
        With gudtMeisai(intMRow1)
            .decKOSU = decKOSU
            '販売計
            .decDKEI = .decDKIN * .decKOSU
            '販売額(税込み)
            .decDKEIS = .decDKINS * .decKOSU
            '売上計
            .decUKEI = .decUKIN * .decKOSU
            '売上額(税込み)
            .decUKEIS = .decUKINS * .decKOSU
            '内値引計(税抜)
            .decURKEN = .decURKIN * .decKOSU
            '内値引計(税込)
            .decURKES = .decURKINS * .decKOSU
            '値引計
            .decNEBK = .decUKEI - .decURKEN
            'NET値引計
            .decNEBKS = .decUKEIS - .decURKES
        End With

    End Sub


    ''' <summary>
    ''' Applies an edited price: the value is untaxed for tax class 0, tax-included for 1, and both
    ''' for 2. Returns True when the row was updated. Totals are recomputed after the Select
    ''' whatever the outcome.
    ''' </summary>
    Private Function fncCell_HKIN(ByVal intMRow As Integer, ByVal decUKIN_N As Decimal, ByVal bln矢印key As Boolean) As Boolean
        '機能      :販売額欄入力時の処理
        '返り値    :True = 値変更あり、False = 値変更なし
        '機能説明  :
        '          :
        '・引数     :intMRow = 行
        '           :decUKIN_N = sender.Text(入力値)

        Dim intMRow1 As Integer

        intMRow1 = intMRow + 1  '先頭ｶﾗﾑ始まり0であるため

        ' Stays False for an unchanged value under arrow navigation, and for an unknown tax class.
        fncCell_HKIN = False
        With gudtMeisai(intMRow1)
            Select Case .intTAXKUBN     '課税区分による判断
                Case 0
                    '０：外税の場合
                    If .decUKIN <> decUKIN_N Or bln矢印key = False Then  '売上金額
                        fncCell_HKIN = True
                        .decUKIN = decUKIN_N
                        '売上額(税込み)
                        .decUKINS = fncGet税込額(.decUKIN, gint端数処理, .intBUMON)
                    End If

                Case 1
                    '１：内税の場合
                    '売上額（税込み）
                    If .decUKINS <> decUKIN_N Or bln矢印key = False Then
                        fncCell_HKIN = True
                        .decUKINS = decUKIN_N
                        '売上額(税抜き)
                        .decUKIN = fncGet税抜額(.decUKINS, gint端数処理, .intBUMON)
                    End If
                ' Non-taxable rows store the same value as both prices and always report a change.
                Case 2
                    '２：非課税の場合
                    fncCell_HKIN = True
                    '売上額(設定)
                    .decUKIN = decUKIN_N
                    '売上額(税込み)
                    .decUKINS = decUKIN_N
                ' The warning leaves both prices as they were, and the totals below are rebuilt
                ' from them.
                Case Else
                    'データが不正な場合の処理
                    Dim Strtmp As String = "税区分データが不正です。  " & _
                                    "TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(Strtmp, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select

            '初回設定の場合
            If .decURKIN = 0 Then
                '正価設定の値をデフォルトとする
                .decURKIN = .decUKIN
                ' A row without a discounted price yet takes the new price as its discounted
                ' price, so the first price entry starts with no discount.
                .decURKINS = .decUKINS

                .decURKEN = .decURKIN * .decKOSU
                .decURKES = .decURKINS * .decKOSU
            End If

            ' Sales totals are rounded to whole units with gintRound売価. Discounted totals stay
            ' unrounded, and the discount totals are the difference between the two.
            .decUKEI = _
                fncRound(.decUKIN * .decKOSU, 0, gintRound売価)            '売上計（税抜）
            .decUKEIS = _
                fncRound(.decUKINS * .decKOSU, 0, gintRound売価)            '売上計（税込み）

            '='-- 最後に値引計の計算
            .decNEBK = .decUKEI - .decURKEN
            .decNEBKS = .decUKEIS - .decURKES

        End With

    End Function

    ''' <summary>
    ''' Applies an edited discounted unit price, untaxed for class 0, tax-included for 1 and both
    ''' for 2, with the same True/False rule as fncCell_HKIN.
    ''' </summary>
    Private Function fncCell_URKIN(ByVal intMRow As Integer, ByVal decURKIN_N As Decimal, ByVal bln矢印key As Boolean) As Boolean
        '機能      :売上金額欄入力時の処理
        '返り値    :True = 値変更あり、False = 値変更なし
        '機能説明  :
        '          :
        '・引数     :intMRow = 行
        '           :decURKIN_N = sender.Text(入力値)

        Dim intMRow1 As Integer

        intMRow1 = intMRow + 1  '先頭ｶﾗﾑ始まり0であるため

        fncCell_URKIN = False
        With gudtMeisai(intMRow1)
            Select Case .intTAXKUBN     '課税区分による判断
                Case 0
                    '０：外税の場合
                    If .decURKIN <> decURKIN_N Or bln矢印key = False Then
                        fncCell_URKIN = True
                        '内値引き金額再計算
                        .decURKIN = decURKIN_N
                        ' An entry equal to the full price copies the taxed counterpart. Otherwise
                        ' only the discount amount is converted: with UKIN 1000, UKINS 1100 and an
                        ' entry of 900, fncGet税込額 is applied to 100 and its result is subtracted
                        ' from 1100.
                        If .decURKIN = .decUKIN Then
                            .decURKINS = .decUKINS
                        Else
                            Dim decUR_KS As Decimal
                            decUR_KS = fncGet税込額(.decUKIN - .decURKIN, gint端数処理, .intBUMON)
                            .decURKINS = .decUKINS - decUR_KS
                        End If
                    End If

                Case 1
                    '１：内税の場合
                    If .decURKINS <> decURKIN_N Or bln矢印key = False Then
                        fncCell_URKIN = True
                        '内値引き金額再計算
                        .decURKINS = decURKIN_N
                        ' Mirror case: the untaxed equivalent of UKINS - URKINS is subtracted from
                        ' UKIN.
                        If .decURKINS = .decUKINS Then
                            .decURKIN = .decUKIN
                        Else
                            Dim decUR_K As Decimal
                            decUR_K = fncGet税抜額(.decUKINS - .decURKINS, gint端数処理, .intBUMON)
                            .decURKIN = .decUKIN - decUR_K
                        End If
                    End If

                Case 2
                    '２：非課税の場合
                    fncCell_URKIN = True
                    '売上額(設定)
                    .decURKIN = decURKIN_N
                    '売上額(税込み)
                    .decURKINS = decURKIN_N
                Case Else
                    'データが不正な場合の処理
                    Dim Strtmp As String = "税区分データが不正です。  " & _
                                    "TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(Strtmp, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Select
            ' Discounted totals follow the quantity. NEBK and NEBKS reuse UKEI and UKEIS as last
            ' set by fncCell_HKIN, subSet_CellKOSU or subSet_MeisaiArray.
            .decURKEN = .decURKIN * .decKOSU        '内値引計(税抜き)
            .decURKES = .decURKINS * .decKOSU       '内値引計(税込み)

            '='-- 最後に値引計の計算
            .decNEBK = .decUKEI - .decURKEN
            .decNEBKS = .decUKEIS - .decURKES

        End With

    End Function


End Class
