' Fills a sales-slip form from loaded data, totals it, and builds the record for saving.
' subDisp_MrsGrid copies the slip lines held in gudtMeisai into the detail grid, looking up
' section and product masters and working out a discount rate for each line. subDisp_MeisaiArray
' refreshes a single grid row from the same array, and sub表示HeddaKey fills the header controls.
' subTotal_Mrs sums the lines by tax kind. fncMake売上Data writes the header key, expands set lines
' into component lines through fncAdd売上バラ, and passes both arrays to gobjURTZ. gudtMeisai and
' gdec割引率Old are used from index 1, while grid rows start at 0, so row r always pairs with index
' r+1.
Imports DataDynamics.ActiveReports.Viewer

Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

#Region " 明細Gridに取得データを表示する "
    ''' <summary>
    ''' Grid row intMRow reads array index intMRow+1. When intTAXKUBN is 1 the amount columns show
    ''' the tax-included fields. Any other kind, including 2, shows the tax-excluded fields.
    ''' </summary>
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        Dim intRow As Integer '       配列添え字取得用()

        intRow = intMRow + 1

        If gudtMeisai(intRow).intTAXKUBN = 1 Then
            Me.mrsMEISAI(intMRow, "HKIN").Value = gudtMeisai(intRow).decUKINS
            Me.mrsMEISAI(intMRow, "URKIN").Value = gudtMeisai(intRow).decURKINS       '売上金額
            Me.mrsMEISAI(intMRow, "NEBIKI").Value = gudtMeisai(intRow).decNEBKS '値引額
            Me.mrsMEISAI(intMRow, "URKEI").Value = gudtMeisai(intRow).decURKES  '売上計
        Else
            Me.mrsMEISAI(intMRow, "HKIN").Value = gudtMeisai(intRow).decUKIN
            Me.mrsMEISAI(intMRow, "URKIN").Value = gudtMeisai(intRow).decURKIN
            Me.mrsMEISAI(intMRow, "NEBIKI").Value = gudtMeisai(intRow).decNEBK
            Me.mrsMEISAI(intMRow, "URKEI").Value = gudtMeisai(intRow).decURKEN
        End If

        '数量
        Me.mrsMEISAI(intMRow, "KOSU").Value = gudtMeisai(intRow).decKOSU

        '商品コード（JAN）
        Me.mrsMEISAI(intMRow, "JAN").Value = gudtMeisai(intRow).lngJAN

        '※DBから取得した商品名を項目にセット
        Me.mrsMEISAI(intMRow, "JAN_NM").Value = gudtMeisai(intRow).strNAME

        ' Colour and size names are rebuilt from code tables only when the name-type flags are
        ' off. When a flag is on, the name already stored in the line, which subDisp_MrsGrid took
        ' from the product master, is kept.
        If Not gblnColorNameType Then
            gudtMeisai(intRow).strCOLONAME = fncGetNM_MyTable(gdtbCOLOR, gudtMeisai(intRow).intCOLONO)
        End If
        If Not gblnSizeNameType Then
            gudtMeisai(intRow).strSIZENAME = fncGetSIZE_NM(6, gudtMeisai(intRow).intSIZENO, 0)
        End If
        '有、商品マスタ登録のとき
        If gudtMeisai(intRow).lngJAN > 0 Then
            Me.mrsMEISAI(intMRow, "HINBAN_CD").Value = gudtMeisai(intRow).strHINBAN
            Me.mrsMEISAI(intMRow, "SIZE_A").Value = gudtMeisai(intRow).strSIZENAME
            Me.mrsMEISAI(intMRow, "COLOR").Value = gudtMeisai(intRow).strCOLONAME
        End If
        ' The previous-rate slot is set from the WARIBIKI cell as it stands, because this method
        ' does not recompute the rate.
        gdec割引率Old(intMRow + 1) = Me.mrsMEISAI(intMRow, "WARIBIKI").Value

    End Sub

#End Region

#Region " Gridに取得データを表示する "
    Private Sub subDisp_MrsGrid(ByVal udtkey As clsURTZ.ClsURTZ.Data_Key, ByVal intReadMax As Integer)
        Dim blnFind As Boolean
        Dim intRow As Integer
        Dim intMrsRow As Integer
        Dim decWAR As Decimal

        '最大値設定
        Me.mrsMEISAI.MaxMRows = intReadMax + 1

        '１行目表示
        For intRow = 1 To intReadMax
            intMrsRow = intRow - 1

            ' Lines are renumbered 1, 2, 3… in display order.
            gudtMeisai(intRow).intLine = intRow


            'section No & name
            gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
            gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
            gobjBumon.mudtBUMON(0).mintCD = gudtMeisai(intRow).intBUMON
            blnFind = gobjBumon.fnc部門_get()
            ' When gblnBumonIsCode is set, the ITEM cell shows the raw section code whether or not
            ' the lookup found it.
            If gblnBumonIsCode Then
                Me.mrsMEISAI(intMrsRow, "ITEM").Value = gudtMeisai(intRow).intBUMON
            Else
                If blnFind Then
                    Me.mrsMEISAI(intMrsRow, "ITEM").Value = gobjBumon.mudtBUMON(0).mstrNM
                Else
                    Me.mrsMEISAI(intMrsRow, "ITEM").Value = gstrMsg部門未登録
                End If
            End If

            '実際の商品名の取得
            gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data(0) {}
            gobjSYOHN.mudtSYOHN(0).mintKAISYA = udtkey.intKAISYA
            gobjSYOHN.mudtSYOHN(0).mintTENPO = udtkey.intTENPO
            gobjSYOHN.mudtSYOHN(0).mlngCD = gudtMeisai(intRow).lngJAN
            ' A product counts as found only if the lookup succeeds and its deletion date is 0. A
            ' deleted product therefore shows the unregistered message. The attributes copied
            ' below come from mudtSYOHN(0) without checking the lookup result.
            If (gobjSYOHN.fnc商品_get() = True And gobjSYOHN.mudtSYOHN(0).mintDELDATE = 0) Then
                gudtMeisai(intRow).strNAME = gobjSYOHN.mudtSYOHN(0).mstrNM
            Else
                gudtMeisai(intRow).strNAME = gstrMsg商品未登録
            End If
            gudtMeisai(intRow).intKIKAKCD1 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD1
            gudtMeisai(intRow).intKIKAKCD2 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD2
            gudtMeisai(intRow).intKIKAKCD3 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD3
            gudtMeisai(intRow).intKIKAKCD4 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD4
            gudtMeisai(intRow).intKIKAKCD5 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD5
            gudtMeisai(intRow).intKIKAKCD6 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD6
            gudtMeisai(intRow).intHINKUBN1 = gobjSYOHN.mudtSYOHN(0).mintHINKUBN1
            gudtMeisai(intRow).intHINKUBN2 = gobjSYOHN.mudtSYOHN(0).mintHINKUBN2
            gudtMeisai(intRow).intGENKA = gobjSYOHN.mudtSYOHN(0).mintGENKA
            gudtMeisai(intRow).intPRES = gobjSYOHN.mudtSYOHN(0).mintPRES
            If gblnColorNameType Then
                gudtMeisai(intRow).strCOLONAME = gobjSYOHN.mudtSYOHN(0).mstrCOLOR
            Else
                gudtMeisai(intRow).strCOLONAME = fncGetNM_MyTable(gdtbCOLOR, gudtMeisai(intRow).intCOLONO)
            End If

            If gblnSizeNameType Then
                gudtMeisai(intRow).strSIZENAME = gobjSYOHN.mudtSYOHN(0).mstrSSIZE
            Else
                gudtMeisai(intRow).strSIZENAME = fncGetSIZE_NM(6, gudtMeisai(intRow).intSIZENO, 0)
            End If
            gudtMeisai(intRow).intSIRTAX = gobjSYOHN.mudtSYOHN(0).mintSIRTAX
            ' These snapshots of JAN, quantity and totals record the values as loaded, so later
            ' edits can be compared against them.
            gudtMeisai(intRow).lngJan_Old = gudtMeisai(intRow).lngJAN
            gudtMeisai(intRow).decZKOSU_Old = gudtMeisai(intRow).decKOSU
            gudtMeisai(intRow).decZDKEI_Old = gudtMeisai(intRow).decDKEI
            gudtMeisai(intRow).decZUKEI_Old = gudtMeisai(intRow).decUKEI
            Me.mrsMEISAI(intMrsRow, "JAN").Value = gudtMeisai(intRow).lngJAN

            ' A line with no product (JAN 0) shows the section name from the lookup above in place
            ' of a product name.
            If gudtMeisai(intRow).lngJAN = 0 Then
                gudtMeisai(intRow).strNAME = gobjBumon.mudtBUMON(0).mstrNM
            End If
            Me.mrsMEISAI(intMrsRow, "JAN_NM").Value = gudtMeisai(intRow).strNAME

            If gudtMeisai(intRow).lngJAN > 0 Then
                Me.mrsMEISAI(intMrsRow, "SIIRE_NM").Value = fncGetNM_MyTable(gdtbSIIRE, gudtMeisai(intRow).intSIIRE)
                Me.mrsMEISAI(intMrsRow, "HINBAN_CD").Value = gudtMeisai(intRow).strHINBAN
                Me.mrsMEISAI(intMrsRow, "KISETU").Value = fncGetNM_MyTable(gdtb季節, gudtMeisai(intRow).intKISETU)
                Me.mrsMEISAI(intMrsRow, "SIZE_A").Value = gudtMeisai(intRow).strSIZENAME
                Me.mrsMEISAI(intMrsRow, "COLOR").Value = gudtMeisai(intRow).strCOLONAME

            End If
            '数量
            Me.mrsMEISAI(intMrsRow, "KOSU").Value = gudtMeisai(intRow).decKOSU
            Dim uriageKin As Decimal
            Dim uriageKin2 As Decimal
            Dim nebiki2 As Decimal
            Dim uriageKeiKin2 As Decimal
            Dim uriageKeiKin As Decimal

            '現金金額の条件分岐
            '税込みの場合
            If gudtMeisai(intRow).intTAXKUBN = 1 Then
                uriageKin = gudtMeisai(intRow).decUKINS
                uriageKin2 = gudtMeisai(intRow).decURKINS
                nebiki2 = gudtMeisai(intRow).decNEBKS
                uriageKeiKin2 = gudtMeisai(intRow).decURKES
                uriageKeiKin = gudtMeisai(intRow).decUKEIS
                '税抜きの場合
            Else
                uriageKin = gudtMeisai(intRow).decUKIN
                uriageKin2 = gudtMeisai(intRow).decURKIN
                nebiki2 = gudtMeisai(intRow).decNEBK
                uriageKeiKin2 = gudtMeisai(intRow).decURKEN
                uriageKeiKin = gudtMeisai(intRow).decUKEI
            End If

            ' A zero line total shows a rate of 100 instead of computing one.
            If uriageKeiKin = 0 Then
                decWAR = 100
            Else
                ' The rate is the discount as a percentage of the line total, plus 0.9, then
                ' truncated by Int below. For example, a discount of 150 on 1000 gives 15.9, shown
                ' as 15. A discount of 155 gives 16.4, shown as 16. A zero discount gives 0.9,
                ' shown as 0.
                decWAR = nebiki2 * 100 / uriageKeiKin + 0.9D
            End If

            Me.mrsMEISAI(intMrsRow, "WARIBIKI").Value = Int(decWAR)
            Me.mrsMEISAI(intMrsRow, "HKIN").Value = uriageKin
            Me.mrsMEISAI(intMrsRow, "URKIN").Value = uriageKin2
            Me.mrsMEISAI(intMrsRow, "NEBIKI").Value = nebiki2
            Me.mrsMEISAI(intMrsRow, "URKEI").Value = uriageKeiKin2

            ' A nonzero NKUBN1 on either the product or the section disables both the rate cell
            ' and the sales-amount cell for this row.
            If Not (gobjSYOHN.mudtSYOHN(0).mintNKUBN1 = 0) Or Not (gobjBumon.mudtBUMON(0).mintNKUBN1 = 0) Then
                Me.mrsMEISAI(intMrsRow, "WARIBIKI").Enabled = False
                Me.mrsMEISAI(intMrsRow, "URKIN").Enabled = False
            Else
                Me.mrsMEISAI(intMrsRow, "WARIBIKI").Enabled = True
                Me.mrsMEISAI(intMrsRow, "URKIN").Enabled = True
            End If
            ' Keeps the shown rate at the same 1-based index as gudtMeisai, so subDisp_MeisaiArray
            ' and later edits can compare against it.
            gdec割引率Old(intMrsRow + 1) = Int(decWAR)
        Next

        '最終行設定
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
    End Sub

#End Region

#Region " Key部分を表示する(通常・Star部分) "
    ''' <summary>
    ''' Fills the header controls from the slip key and the header record. Store, staff and
    ''' customer-type names come from cached tables through fncGetNM_MyTable. The customer name is
    ''' read through gobjKmf.
    ''' </summary>
    Private Sub sub表示HeddaKey(ByVal udtKey As clsURTZ.ClsURTZ.Data_Key, _
                                ByVal udtT As clsURTZ.ClsURTZ.Data_T)

        Dim blnFind As Boolean = True
        Const Const_Format_Key_yMd = "0000/00/00"

        With Me
            .txtTenpo.Text = udtKey.intTENPO.ToString()
            .lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, udtKey.intTENPO)

            .txtTanto.Text = udtT.lngTANTO.ToString()
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, udtT.lngTANTO)


            .txt客層.Text = udtT.intKYKSO.ToString()
            .lbl客層NM.Text = fncGetNM_MyTable(gdtbKYAKUSOU, udtT.intKYKSO)

            .txtRegi.Text = udtKey.intREGNO.ToString()
            ' The integer date is shown through the digit mask, so 12345678 is displayed as
            ' 1234/56/78.
            .txtDDate.Text = Format(udtKey.intDDATE, Const_Format_Key_yMd)

            .txtDenp.Text = udtKey.intDENP.ToString()
            .txt顧客.Text = udtKey.lngCCD.ToString()

            ' A customer code of 0 clears the name without a lookup. A nonzero code that is not
            ' found shows "未登録".
            If udtKey.lngCCD = 0 Then
                lbl顧客NM.Text = ""
            Else
                gobjKmf.mintKaisya = gintIni会社
                blnFind = gobjKmf.fncGetByCCD(udtKey.lngCCD)
                If blnFind Then
                    lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
                Else
                    lbl顧客NM.Text = "未登録"
                End If
            End If


            .txtBiko.Text = udtT.strMEMO1
        End With

    End Sub

#End Region

#Region " 売上小計を表示する  "
    '*************************************************************************
    '****Title            : 売上小計を表示する
    '*************************************************************************
    Private Sub subTotal_Mrs()
        ' Sums quantity and line totals over every grid row except the last, skipping lines marked
        ' deleted. Amounts are kept in separate sums by tax kind. The counters are Decimal despite
        ' their int prefixes.
        Dim intKOSU As Decimal '点数
        Dim intUkeTax As Decimal    '売上計（請求分）      :
        Dim intNEBK_Tax As Decimal    '売上税（請求分）      :
        Dim intHikTax As Decimal    '売上計（請求分）      :
        Dim intURKEI As Decimal    '売上計（請求分）      :
        Dim intNEBK As Decimal
        Dim intNEBK_Eco As Decimal
        Dim intURKIN As Decimal    '
        Dim intNEBKS As Decimal    '
        Dim intSotoTax As Decimal    '消費税額
        Dim intNebiki As Decimal    '割引
        Dim intROW As Integer              '行


        '#Region " 変数初期化 "
        intKOSU = 0     '点数
        intUkeTax = 0    '売上計（請求分）      :
        intNEBK_Tax = 0    '売上計（請求分）      :
        intHikTax = 0 '売上計（請求分）      :
        intURKIN = 0            '　    :
        intNEBK = 0
        intNEBK_Eco = 0
        ' The slip-level discount is read from the text box with commas removed. CDec throws if
        ' what is left is not a number.
        intNebiki = CDec(Replace(Me.txt小計値引.Text, ",", ""))
        '#End Region

        For intROW = 0 To Me.mrsMEISAI.MaxMRows - 2

            '値のセット
            With gudtMeisai(intROW + 1)
                '0件表示の時は無視する
                If .intchkDelete = 0 Then
                    '点数加算
                    intKOSU = intKOSU + .decKOSU   '数量
                    '売上計
                    Select Case .intTAXKUBN
                        ' Kind 0 adds tax-excluded totals, and only these feed the outside-tax
                        ' calculation below. Kinds 1 and 2 add tax-included totals and discounts
                        ' to separate sums. Any other kind adds to the quantity only.
                        Case 0
                            intURKIN = intURKIN + .decURKEN
                            intNEBK = intNEBK + .decNEBK
                        Case 1
                            intUkeTax = intUkeTax + .decURKES
                            intNEBK_Tax = intNEBK_Tax + .decNEBKS
                        Case 2
                            intHikTax = intHikTax + .decURKES
                            intNEBK_Eco = intNEBK_Eco + .decNEBKS
                    End Select

                End If
            End With
        Next

        ' Outside tax is worked out once, on the summed kind-0 base: the tax-included amount from
        ' fncGet税込額, using rounding mode gint端数処理, minus that base. For example, if it returns
        ' 1100 for a base of 1000, the tax is 100.
        intSotoTax = fncGet税込額(intURKIN, gint端数処理, 0) - intURKIN
        ' The sales total adds all three kinds. The grand total shown below then adds the outside
        ' tax and subtracts the slip discount.
        intURKEI = intURKIN + intUkeTax + intHikTax
        intNEBKS = intNEBK + intNEBK_Tax + intNEBK_Eco

        '#Region " 画面に表示する "
        ' '点数
        With Me
            ' The format has no decimal places, so fractional amounts are rounded for display
            ' only. The underlying sums keep their fractions.
            Me.lblTkosu.Text = Format(intKOSU, "##,###,###,##0")
            Me.lblTURkei.Text = Format(intURKEI, "##,###,###,##0")
            Me.lblTtax.Text = Format(intSotoTax, "##,###,###,##0")
            '合計金額
            Me.lblTotal.Text = Format(intURKEI + intSotoTax - intNebiki, "##,###,###,##0")
            '値引き
            Me.lblTNebiki.Text = Format(intNEBKS, "##,###,###,##0")

        End With
        '#End Region
    End Sub
#End Region

    ''' <summary>
    ''' Builds gobjURTZ for saving: header key fields, a time and discount flag for each line, set
    ''' expansion into lstBARA, and trimmed names. It then hands over both arrays. It returns the
    ''' last result from fncAdd売上バラ (a component count, 0, or a negative failure code), or 0 when no
    ''' set line was processed.
    ''' </summary>
    Public Function fncMake売上Data() As Integer

        Dim intNowRow As Integer
        Dim intErrCode As Integer
        Dim intRow As Integer
        Dim lstBARA As New List(Of clsURTZ.ClsURTZ.Data_M)
        Dim lngCOL_LEN As Integer

        intErrCode = 0
        intNowRow = 0
        lngCOL_LEN = 10

        With gobjURTZ
            '##### 日計データーキー項目設定 #####
            .mudtKey.intS_DATE = fncCheck_CInt(txtDDate.Text)    '日付
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)     '店舗コード            
            .mudtKey.intREGNO = fncCheck_CInt(txtRegi.Text)      'レジ番号
            ' The combo's zero-based index plus 1 gives the division value.
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1      '区分


            gobjKmf.mintKaisya = gintIni会社
            ' lngKYAKU takes the master's code only when the entered customer is found, and 0
            ' otherwise. lngCCD always keeps the code as entered.
            If gobjKmf.fncGetByCCD(CLng(txt顧客.Text)) = True Then
                .mudtKey.lngKYAKU = gobjKmf.mudtKMF(0).mlngCD    '顧客CD
            Else
                .mudtKey.lngKYAKU = 0
            End If
            .mudtKey.lngCCD = fncCheck_CLng(txt顧客.Text)
            .mudtKey.intDDATE = fncCheck_CInt(txtDDate.Text)    '日付
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)      '伝票No

            '"---------------- 繰り返し処理 ----------------
            For intRow = 0 To (Me.mrsMEISAI.MaxMRows - 2)
                intNowRow = intRow + 1

                ' The current time is stored as an HHmmss integer, so 09:05:07 becomes 90507.
                gudtMeisai(intNowRow).intUTIME = CInt(Format(Now, "HHmmss"))
                ' A nonzero tax-included discount sets the discount flag to 1. A zero discount
                ' leaves any flag already set unchanged.
                If gudtMeisai(intNowRow).decNEBKS <> 0 Then
                    gudtMeisai(intNowRow).intNKUBN = 1
                End If
                ' Only set lines (MKUBN 1) that are not marked deleted are expanded into
                ' components.
                If gudtMeisai(intNowRow).intMKUBN = 1 Then
                    If gudtMeisai(intNowRow).intchkDelete = 0 Then
                        intErrCode = fncAdd売上バラ(gudtMeisai(intNowRow), lstBARA)             '削除行でない
                        ' A negative result ends the loop. Later lines then keep their old times
                        ' and untrimmed names, but the arrays below are still handed over.
                        If intErrCode < 0 Then
                            Exit For
                        End If
                    End If
                End If
                'カラー
                ' Colour and size names are cut to 10 bytes, not 10 characters, before saving.
                gudtMeisai(intNowRow).strCOLONAME = fncTrimByteSize(gudtMeisai(intNowRow).strCOLONAME, lngCOL_LEN)
                'サイズ
                gudtMeisai(intNowRow).strSIZENAME = fncTrimByteSize(gudtMeisai(intNowRow).strSIZENAME, lngCOL_LEN)
            Next

            ReSetURKEI(gudtGoukei(1))

            ReDim gobjURTZ.mudtM(gudtMeisai.Length)
            ReDim gobjURTZ.mudtMB(lstBARA.Count)
            ' Arrays are reference types, so mudtM now refers to the same array object as
            ' gudtMeisai. Later changes through either one are seen by both.
            gobjURTZ.mudtM = gudtMeisai
            ' mudtMB has Count+1 elements and the list is copied from index 1, leaving element 0
            ' unused. For example, 3 components give elements 0..3, with components stored in
            ' 1..3, matching the 1-based detail lines.
            lstBARA.CopyTo(gobjURTZ.mudtMB, 1)

        End With

        Return intErrCode

    End Function

#Region "売上バラ設定"
    ''' <summary>
    ''' Expands one set line into its component lines using the set master. It returns the component
    ''' count. A result of 0 or less from fncGetAll is passed back unchanged, and -1 means a
    ''' component product was not found. Components added before a failure stay in lstBara.
    ''' </summary>
    Private Function fncAdd売上バラ(ByVal udtM As clsURTZ.ClsURTZ.Data_M, ByRef lstBara As List(Of clsURTZ.ClsURTZ.Data_M)) As Integer

        Dim i As Integer                                               'LOOP 用
        Dim intCnt As Integer

        Dim udtSET_Data As clsURTZ.ClsURTZ.Data_M                 '売上Data構造体
        udtSET_Data = New clsURTZ.ClsURTZ.Data_M
        i = 0

        'セットマスタ読込
        With gobjSETMF
            .mintKaisya = gintIni会社
            .mintTenpo = fncCheck_CInt(Me.txtTenpo.Text)
            .mlngCd = udtM.lngJAN
            'セットマスタ店舗ロックの処理追加
            If gintSyohnTenpoLock = 1 Then
                .mintTenpo = 0
            End If
        End With

        intCnt = gobjSETMF.fncGetAll()


        If intCnt <= 0 Then
            Return intCnt
        End If

        ' Set master rows are read from index 1 to intCnt.
        For i = 1 To intCnt
            gobjSYOHN.sub商品_Clear_All()

            With gobjSYOHN.mudtSYOHN(0)
                .mintKAISYA = gintIni会社
                .mintTENPO = fncCheck_CInt(Me.txtTenpo.Text)
                .mlngCD = gobjSETMF.mudtSETMF(i).mlngJAN
            End With
            If gobjSYOHN.fnc商品_get() = True Then

                ' Each component keeps the parent's line number and takes its position within the
                ' set from the set master row.
                udtSET_Data.intLine = udtM.intLine    '行番号
                udtSET_Data.intMKUBN = gobjSYOHN.mudtSYOHN(0).mintSETKUB '明細区分
                udtSET_Data.intBGYO = gobjSETMF.mudtSETMF(i).mintGYO  '明細行
                udtSET_Data.lngTANTO = CLng(Me.txtTanto.Text)    '担当者コード
                udtSET_Data.intSIIRE = gobjSYOHN.mudtSYOHN(0).mintSIIRE    'メーカーコード(新メーカー)
                udtSET_Data.intMAKER = gobjSYOHN.mudtSYOHN(0).mintMAKER    'メーカー（旧）
                udtSET_Data.intBUMON = gobjSYOHN.mudtSYOHN(0).mintBUMON    '所属部門コード
                udtSET_Data.intKYKSU = 1    '客数
                udtSET_Data.lngJAN = gobjSETMF.mudtSETMF(i).mlngJAN    '明細（JAN)コード
                udtSET_Data.intMIX = 0   'マルチプルコード
                udtSET_Data.intITAK = gobjSYOHN.mudtSYOHN(0).mintITAK    '委託区分
                udtSET_Data.intTOKUBAI = 0    '特売区分
                ' The tax kind comes from the component product's sales-tax field, not from the
                ' parent line.
                udtSET_Data.intTAXKUBN = gobjSYOHN.mudtSYOHN(0).mintURITAX    '消費税区分
                ' Component quantity is the per-set quantity times the number of sets on the line.
                ' For example, 2 per set on a line of 3 sets gives 6.
                udtSET_Data.decKOSU = gobjSETMF.mudtSETMF(i).mdecKOSU * udtM.decKOSU    '数量

                udtSET_Data.decDKIN = gobjSETMF.mudtSETMF(i).mdecDKIN     '通常時単価(税抜き)
                udtSET_Data.decDKINS = gobjSETMF.mudtSETMF(i).mdecDKINS    '通常時単価(税込み)
                udtSET_Data.decUKIN = gobjSETMF.mudtSETMF(i).mdecUKIN     '売上時単価(税抜き)
                udtSET_Data.decUKINS = gobjSETMF.mudtSETMF(i).mdecUKINS    '売上時単価(税込み)

                ' The per-unit sales amount equals the sale price, and each total is unit price ×
                ' component quantity. For example, UKIN 500 with quantity 6 gives UKEI and URKEN
                ' of 3000.
                udtSET_Data.decURKIN = udtSET_Data.decUKIN    '売上金額(税抜き) 計算
                udtSET_Data.decURKINS = udtSET_Data.decUKINS    '売上金額(税込み) 計算
                udtSET_Data.decDKEI = udtSET_Data.decDKIN * udtSET_Data.decKOSU    '通常売上計(税抜)
                udtSET_Data.decDKEIS = udtSET_Data.decDKINS * udtSET_Data.decKOSU    '通常売上計(税込)
                udtSET_Data.decUKEI = udtSET_Data.decUKIN * udtSET_Data.decKOSU    '売上計(税抜き)
                udtSET_Data.decUKEIS = udtSET_Data.decUKINS * udtSET_Data.decKOSU    '売上計(税込み)
                udtSET_Data.decURKEN = udtSET_Data.decURKIN * udtSET_Data.decKOSU    '売上計（現金）(税抜き)
                udtSET_Data.decURKES = udtSET_Data.decURKINS * udtSET_Data.decKOSU    '売上計（現金）(税込み)

                ' Component lines carry no discount, whatever discount the parent set line has.
                udtSET_Data.intNKUBN = 0    '値引区分
                udtSET_Data.decNEBK = 0    '値引額(税抜き)
                udtSET_Data.decNEBKS = 0    '値引額(税込み)
                udtSET_Data.intKYKSO = fncCheck_CInt(Me.txt客層.Text)    '客層
                udtSET_Data.intKYKSO1 = 0    'オリジナル客層
                udtSET_Data.intUTIME = CInt(Format(Now, "HHmmss"))    '更新時刻
                udtSET_Data.intZKOSIN = 0    '在庫更新区分
                udtSET_Data.intchkDelete = 0                                       'チェック

                udtSET_Data.strHINBAN = gobjSYOHN.mudtSYOHN(0).mstrHINBAN  '品番

                udtSET_Data.intCOLONO = gobjSYOHN.mudtSYOHN(0).mintCOLONO    '色
                udtSET_Data.intSIZENO = gobjSYOHN.mudtSYOHN(0).mintSIZENO    'サイズ
                udtSET_Data.intKISETU = gobjSYOHN.mudtSYOHN(0).mintKISETU    '季節
                udtSET_Data.intKIKAKCD1 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD1    '企画CD1
                udtSET_Data.intKIKAKCD2 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD2    '企画CD2
                udtSET_Data.intKIKAKCD3 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD3    '企画CD3
                udtSET_Data.intKIKAKCD4 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD4    '企画CD4
                udtSET_Data.intKIKAKCD5 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD5    '企画CD5
                udtSET_Data.intKIKAKCD6 = gobjSYOHN.mudtSYOHN(0).mintKIKAKCD6    '企画CD6
                udtSET_Data.intHINKUBN1 = gobjSYOHN.mudtSYOHN(0).mintHINKUBN1    '品区分
                udtSET_Data.intHINKUBN2 = gobjSYOHN.mudtSYOHN(0).mintHINKUBN2    '品区分2
                udtSET_Data.intGENKA = gobjSYOHN.mudtSYOHN(0).mintGENKA    '原価率
                udtSET_Data.intPRES = gobjSYOHN.mudtSYOHN(0).mintPRES    '売価コード

                udtSET_Data.intJAN_Flag = 0    '未登録商品用JANチェックフラグ
                udtSET_Data.strNAME = gobjSYOHN.mudtSYOHN(0).mstrNM        '商品名
                udtSET_Data.strCOLONAME = gobjSYOHN.mudtSYOHN(0).mstrCOLOR        'カラー名
                udtSET_Data.strSIZENAME = gobjSYOHN.mudtSYOHN(0).mstrSSIZE        'サイズ名

                udtSET_Data.intSIRTAX = gobjSYOHN.mudtSYOHN(0).mintSIRTAX    '仕入時消費税率

                lstBara.Add(udtSET_Data)

            Else
                ' A missing component product makes the whole result -1. fncMake売上Data treats this
                ' as a failure and stops.
                intCnt = -1
                Exit For

            End If
        Next

        Return intCnt
    End Function

#End Region

End Class
