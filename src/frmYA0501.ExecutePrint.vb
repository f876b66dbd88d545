'************************************************************************************************
' 部分クラス名  : YA0501.frmYA0501.vb
'
' 機能 : 受領証 翻訳入力（売上返品) form
'
' 備考 :
'
'
' 作成 : 20100215
'
' 改造 :
'************************************************************************************************
Option Explicit On

Imports System
Imports GrapeCity.Win.ElTabelle
Imports System.Windows.Forms

Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

#Region " 定数宣言 "

#End Region

#Region " 変数宣言 "
    ''// Form定義配列

#End Region

#Region " フォーム処理 "
#Region " フォーム共通処理 "
    ''************************************************************************************************
    '' 関数名 : sub処理区分画面設定
    ''
    '' 機能 : 引数に設定されている処理区分(新規登録 or 変更 or 削除)で画面の色の設定
    ''
    '' 備考 :
    ''************************************************************************************************
    Private Sub sub処理区分画面設定(ByVal enmMode As YA0501.modYA0501.処理Mode)
        ' Each branch paints the form and both panels in the mode's background colour, and sets
        ' the mode label's text and colour. All three branches must stay in step when a mode is
        ' added. For example, 処理Mode.削除 puts gcolB削除 on Me, pnlKey and pnlTAIL and gcolF削除 on the
        ' label. An enmMode outside the three cases changes nothing.
        Select Case enmMode
            Case modYA0501.処理Mode.新規
                Me.BackColor = gcolB新規
                Me.pnlKey.BackColor = gcolB新規
                Me.pnlTAIL.BackColor = gcolB新規
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = modYA0501.gcolF新規
                Me.lbl処理区分.Text = gstr新規処理
                ' New and change modes both leave the detail sheet in the Change edit type; only
                ' delete mode differs.
                mrsMEISAI.EditType = EditType.Change
                ' Function key 12's caption is set to the same gstrFunc12Nm in every mode.
                Me.CntFP.mcntFPstrB_NAME(12) = modYA0501.gstrFunc12Nm
                ' New mode fixes the register field at "999" and disables it so it cannot be
                ' edited. The change and delete branches re-enable it but keep whatever text it
                ' already holds.
                txtRegi.Text = "999"
                txtRegi.Enabled = False

            Case modYA0501.処理Mode.変更
                Me.BackColor = gcolB変更
                Me.pnlKey.BackColor = gcolB変更
                Me.pnlTAIL.BackColor = gcolB変更
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = modYA0501.gcolF変更
                Me.lbl処理区分.Text = gstr変更処理
                mrsMEISAI.EditType = EditType.Change
                Me.CntFP.mcntFPstrB_NAME(12) = modYA0501.gstrFunc12Nm
                txtRegi.Enabled = True

            Case modYA0501.処理Mode.削除
                Me.BackColor = gcolB削除
                Me.pnlKey.BackColor = gcolB削除
                Me.pnlTAIL.BackColor = gcolB削除
                Me.lbl処理区分.Text = gstr新規処理
                Me.lbl処理区分.ForeColor = modYA0501.gcolF削除
                Me.lbl処理区分.Text = gstr削除処理
                ' Delete mode switches the sheet edit type to Delete.
                mrsMEISAI.EditType = EditType.Delete
                Me.CntFP.mcntFPstrB_NAME(12) = modYA0501.gstrFunc12Nm
                txtRegi.Enabled = True
        End Select

    End Sub
    ''************************************************************************************************
    '' 関数名 : sub処理区分Fkey設定
    ''
    '' 機能 : 処理区分(新規登録or変更or削除)に使われF-key設定
    ''
    '' 備考 :
    ''************************************************************************************************
    Private Sub sub処理区分Fkey設定(ByVal enmMode As YA0501.modYA0501.処理Mode)
        ' Only flags 1, 3, 5, 6, 7, 8, 9, 11, 12, 13 and 17 are written; any other index in
        ' mblnFkeyUse keeps its earlier value. New and change give the same pattern, and delete
        ' differs only at key 5, which it turns off.
        Select Case enmMode
            Case modYA0501.処理Mode.新規
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(5) = True
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(9) = True
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(17) = False
            Case modYA0501.処理Mode.変更
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(5) = True
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(9) = True
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(17) = False
            Case modYA0501.処理Mode.削除
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(5) = False
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(9) = True
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(17) = False
        End Select
        ' subFkey_Function runs after the Select so that it sees the flags just written for this
        ' mode.
        subFkey_Function()

    End Sub
    ''************************************************************************************************
    '' 関数名 : subTANTO_Get
    ''
    '' 機能 : 担当者入力処理
    ''
    '' 備考 :
    ''************************************************************************************************
    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)
        ' blnCheck False accepts a valid code without asking for a password. True asks only when
        ' the staff record has a non-zero password.
        Dim lngTantoCD As Long
        ' intCode is passed unchanged to fnc検索ByMasterGet on each rejection path.
        Dim intCode As Integer = -14
        Dim blnTANTO_OK As Boolean

        ' mblnERR_On starts True and stays True unless subTANTO_OK clears it, so every rejected
        ' path leaves the error flag set.
        mblnERR_On = True
        ' When mblnChk_Cancel is set, the whole lookup is skipped, but the display refresh and the
        ' flag reset below still run.
        If mblnChk_Cancel = False Then
            ' The staff code is read from slot 8 of CntHP; CType throws if that text is not
            ' numeric.
            lngTantoCD = CType(Me.CntHP.mcntHP_NAME(8), Long)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTantoCD
            ' fncTANTO_Check uses the company and code set just above, so those two assignments
            ' must come first.
            blnTANTO_OK = gobjTanto.fncTANTO_Check

            If blnTANTO_OK = True Then         ''// 有効な 担当者 CD です。
                If blnCheck = False Then
                    Call subTANTO_OK(lngTantoCD)  ''//パスワードチェックView 表示なし

                ElseIf gobjTanto.mintPassWord = 0 Then
                    Call subTANTO_OK(lngTantoCD)  ''//パスワードなしの場合

                Else
                    ' The dialog leaves the typed password in gobjPassWord.mintPassWord, which is
                    ' compared as a number with the staff record's password.
                    Call gobjPassWord.ShowDialog()
                    '' パスワードがクラスに設定される
                    If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then ''//Passwordが一致する
                        Call subTANTO_OK(lngTantoCD)
                    Else
                        Dim strMSG As String
                        strMSG = "パスワードが違います。担当者入力できません"
                        MessageBox.Show(strMSG, "確認", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        mblnERR_On = True
                        ' A wrong password is handled like an unknown code: the error flag is set
                        ' and the master search is called with intCode.
                        Call fnc検索ByMasterGet(intCode, Nothing)
                    End If
                End If

            Else  ''// 有効な 担当者 CD では ありません。

                ''// Form上に 担当者 が 未登録 であることをMSGして！
                Me.CntHP.mcntHP_NAME(9) = gstrMsg担当者未登録
                mblnERR_On = True
                Call fnc検索ByMasterGet(intCode, Nothing)

            End If

        End If

        ' Redraws CntHP so that the code and name written into slots 8 and 9 by either path appear
        ' on screen.
        Me.CntHP.mcntHP_Disp()
        ' The flag is cleared here so that a cancel suppresses only one lookup.
        mblnChk_Cancel = False

    End Sub
    ''************************************************************************************************
    '' 関数名 : subTANTO_OK
    ''
    '' 機能 : 担当者入力処理（OK時)
    ''
    '' 備考 :
    ''************************************************************************************************
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        ' Slot 8 gets the code back as text and slot 9 the name fetched by the last
        ' fncTANTO_Check.
        Me.CntHP.mcntHP_NAME(8) = lngTANTO.ToString
        Me.CntHP.mcntHP_NAME(9) = modYA0501.gobjTanto.mstrTANTO_Name

        ' These globals hold the accepted staff code and its level for later use.
        glngIni担当者 = lngTANTO  ''// ログインID を 保存
        gintIni担当Level = modYA0501.gobjTanto.mintLevel

        ' This is the only path that clears the error flag.
        mblnERR_On = False
    End Sub
#End Region

#Region " Files入力処理 "
    ''************************************************************************************************
    '' 関数名 : fnc実行処理
    ''
    '' 機能 : 入力された情報の登録処理機能。（新規登録or変更or削除）
    ''
    '' 備考 :
    ''************************************************************************************************
    Private Function fnc実行処理(ByVal enmMode As YA0501.modYA0501.処理Mode) As Boolean
        Dim decTotal値引 As Decimal
        Dim dialret As DialogResult
        Dim intFunc12 As Integer
        Dim strMsg As String = ""
        Dim strMode As String = ""
        Dim udtT As T_取引行

        ' mblnDoubleAction is set before any check, so it stays True even when a check below
        ' returns False.
        mblnDoubleAction = True
        ' A sheet with only one row is taken as having no data entered, and focus goes back to the
        ' sheet.
        If mrsMEISAI.MaxMRows = 1 Then
            strMsg = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.Focus()
            Return False
        End If

        ' No message is shown here when the header check fails; any message must come from
        ' fncCheck_HeddaKeyValue itself.
        If fncCheck_HeddaKeyValue() = False Then
            Return False
        End If

        ' Only new mode checks for an existing slip, and AndAlso means fncGetDenpCount runs only
        ' in that mode. Any count above zero stops the registration.
        If enmMode = modYA0501.処理Mode.新規 AndAlso fncGetDenpCount() > 0 Then
            strMsg = "既にこの伝票はあります。 新規登録処理を中止します。"
            MessageBox.Show(strMsg, "確認", _
                         MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The Yes/No confirmation appears only when gblnIni実行chk is True; otherwise the write goes
        ' ahead without asking.
        If gblnIni実行chk = True Then

            Select Case enmMode
                Case modYA0501.処理Mode.新規
                    strMode = "　新規登録処理　"

                Case modYA0501.処理Mode.変更
                    strMode = "　変更登録処理　"

                Case modYA0501.処理Mode.削除
                    strMode = "　削除処理　"
            End Select
            ' strMode carries full-width spaces, so the mode name appears padded inside the
            ' question.
            strMsg = strMode & "を実行してもいよろしいですか？　"

            dialret = MessageBox.Show(strMsg, "確認", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dialret = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        ' CType throws on text that is not a number, so the discount box and lblTotal must hold
        ' numeric text by this point.
        decTotal値引 = CType(txt小計値引.Text, Decimal)
        intFunc12 = gintFunc12

        ' Assigning Nothing resets every field of the T_取引行 structure to its default before the
        ' amount and the credit fields are set.
        udtT = Nothing
        udtT.dec取引金額 = CType(lblTotal.Text, Decimal)
        udtT.intCredit区分 = 0
        udtT.intCredit回数 = 0
        ' Both totals are added before fncDbWrite, which sends gudtGoukei to the database.
        Call subAdd売上合計_区分0(decTotal値引, True)
        Call subAdd売上合計(intFunc12, udtT)

        ' The result is whatever fncDbWrite returns; False means either the data check or the
        ' write failed.
        fnc実行処理 = fncDbWrite(enmMode)


    End Function
    ''' <summary>
    ''' Writes the slip through gobjURTZ in the given mode, reports the outcome in CntFP's message
    ''' area, and can print at once. The wait cursor is restored on every return path.
    ''' </summary>
    Private Function fncDbWrite(ByVal enmMode As YA0501.modYA0501.処理Mode) As Boolean
        Dim blnRet As Boolean
        Dim strMsg As String = ""
        Me.Cursor = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = "データの更新中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' A negative result from fncMake売上Data stops the write before gobjURTZ is filled or
        ' called.
        If 0 > fncMake売上Data() Then
            strMsg = "実行時のデータチェックで失敗しました。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            Cursor = Cursors.Default
            Return False
        End If
        ' The assignment on the next line makes mudtT refer to the gudtGoukei array itself.
        ' Because of that, mintT_udt_Max below equals gudtGoukei's length minus one.
        ReDim gobjURTZ.mudtT(gudtGoukei.Length)
        gobjURTZ.mudtT = gudtGoukei
        With gobjURTZ
            .mintTNMTNO = gintIni端末
            ' The staff code comes from txtTanto, not from CntHP; CType throws if that box is not
            ' numeric.
            .mlngTANTO = CType(Me.txtTanto.Text, Long)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID

            ' The Max fields are upper indexes: a sheet with 5 rows gives mintM_udt_Max 4.
            .mintM_udt_Max = Me.mrsMEISAI.MaxMRows - 1
            .mintMB_udt_Max = gobjURTZ.mudtMB.Length - 1
            .mintT_udt_Max = gobjURTZ.mudtT.Length - 1
            .mintM_Raed_Max = gintReadMax
        End With

        ' Only the branch for enmMode runs, and strMsg holds the success text used if that write
        ' returns True.
        Select Case enmMode
            Case modYA0501.処理Mode.新規
                blnRet = (gobjURTZ.FncURTZ_Insert_Syori)
                strMsg = "伝票番号 :   " & txtDenp.Text & " を新規登録しました。"

            Case modYA0501.処理Mode.変更
                blnRet = (gobjURTZ.FncURTZ_Update_Syori())
                strMsg = "伝票番号 :   " & txtDenp.Text & " を変更登録しました。"

            Case modYA0501.処理Mode.削除
                blnRet = (gobjURTZ.FncURTZ_Delete_Syori())
                strMsg = "伝票番号 :   " & txtDenp.Text & " を削除しました。"

        End Select

        If blnRet = True Then
            CntFP.mcntFPstrMsg = strMsg
            CntFP.cntsubFP_Disp(5)

            ' Immediate printing needs the print group to be visible and gintPrintMode to be 10 or
            ' more. For example, 11 prints here and 1 does not. Both conditions are evaluated,
            ' since And does not short-circuit.
            If grpPrint.Visible And 10 <= gintPrintMode Then
                Call QuickPrint(strMsg)
            End If

        Else
            ' One failure message covers all three modes.
            strMsg = "伝票番号 :   " & txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMsg, "確認", _
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
        Me.Cursor = Cursors.Default
        Return blnRet
    End Function
    ''' <summary>
    ''' Builds one comma-joined line from a 項目 record. The order is name; then level, init, index
    ''' and tab stop padded to four digits; focus padded to five; strNewSet right-aligned in eight
    ''' characters; then the two memos. For example, intLevel 3 becomes "0003" and strNewSet "AB"
    ''' becomes six spaces followed by "AB".
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String
        Dim strWorkData As String

        strWorkData = udt項目Data.strName
        strWorkData &= "," & Format$(udt項目Data.intLevel, "0000")
        strWorkData &= "," & Format$(udt項目Data.intInit, "0000")
        strWorkData &= "," & Format$(udt項目Data.intIndex, "0000")
        strWorkData &= "," & Format$(udt項目Data.intTabStop, "0000")
        strWorkData &= "," & Format$(udt項目Data.intFocus, "00000")
        strWorkData &= "," & udt項目Data.strNewSet.PadLeft(8)
        strWorkData &= "," & udt項目Data.strMemo1
        strWorkData &= "," & udt項目Data.strMemo2

        Return strWorkData
    End Function

#End Region

#Region " 印刷処理"
    ''' <summary>
    ''' Runs the given query into gdtbPrint, builds one or both reports from it, and shows them in
    ''' frmViewYA0501. It returns True only when that viewer closes with DialogResult.Yes.
    ''' </summary>
    Private Function fncPrint(ByVal strSQL As String) As Boolean
        Dim intRetCD As Integer = -1
        Dim strMsg As String = ""

        Me.Cursor = Cursors.WaitCursor
        CntFP.mcntFPstrMsg = " 印刷データ収集中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' In the progress bar, slot 0 is set to 100 and slot 1 is the current value, stepped
        ' through 0, 30 and 100 below.
        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0
        ' gdtbPrint is reused across calls and is created only the first time.
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
        End If
        intRetCD = gobjURTZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)

        ' A result of 0 means no rows, and the user is told so. A negative result returns False
        ' with no message.
        If intRetCD = 0 Then    ''// 0件の場合
            strMsg = "印刷する伝票はありません。"

            MessageBox.Show(strMsg, "確認", _
                                          MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        ElseIf intRetCD < 0 Then
            Return False
        End If

        CntFP.mcntFPintPbar(1) = 30
        CntFP.cntsubFP_Disp(6)
        ' The ones digit of gintPrintMode chooses the reports: 0 gives only rptURTZT2, 1 gives
        ' both, and 2 or more gives only the receipt. For example, 11 has ones digit 1, so both
        ' reports are built.
        If 2 > gintPrintMode Mod 10 Then
            Dim rptURTZ As New rptURTZT2

            rptURTZ.DataSource = gdtbPrint

            rptURTZ.Document.Printer.Landscape = True
            rptURTZ.Run()

            frmViewYA0501.Viewer1.Document = rptURTZ.Document
        End If

        If 0 < gintPrintMode Mod 10 Then
            ' The receipt names must be added to the table before the receipt report binds to it.
            Call SetSNAME_NM(gdtbPrint)
            Dim rptReceipt As New rptReceipt

            rptReceipt.DataSource = gdtbPrint

            rptReceipt.Document.Printer.Landscape = True
            rptReceipt.Run()

            frmViewYA0501.Viewer2.Document = rptReceipt.Document
        End If

        CntFP.mcntFPintPbar(1) = 100
        CntFP.cntsubFP_Disp(6)

        ' Both viewers sit on the one dialog, so a report not built this time leaves its viewer's
        ' Document as it was.
        If frmViewYA0501.ShowDialog = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the Oracle query for all slips of this company, terminal and store whose S_DATE lies
    ''' between the two bounds inclusive. It joins detail A to header G on eight key columns and
    ''' outer-joins the name masters.
    ''' </summary>
    Private Function fncMakePrintSQL(ByVal intS_DATE_From As Integer, ByVal intS_DATE_To As Integer) As String
        Dim strSQL As String = ""

        strSQL &= " SELECT "
        strSQL &= "   NVL(A.KUBN    ,0 ) AS KUBN    "
        ' DECODE maps KUBN 1 to 売上 and any other value to 返品.
        strSQL &= "  ,DECODE(A.KUBN ,1 ,'売上', '返品') AS KUBN_NM "
        strSQL &= "  ,NVL(A.TENPO   ,0 ) AS TENPO   "
        strSQL &= "  ,NVL(C.NM   ,' '  ) AS TENPO_NM "
        strSQL &= "  ,NVL(D.NM   ,' '  ) AS KMF_NM "
        strSQL &= "  ,NVL(D.SKUBN1  ,0 ) AS SKUBN1 "
        strSQL &= "  ,NVL(D.SKUBN2  ,0 ) AS SKUBN2 "
        strSQL &= "  ,NVL(D.SKUBN3  ,0 ) AS SKUBN3 "
        strSQL &= "  ,NVL(A.DDATE   ,0 ) AS DDATE  "
        strSQL &= "  ,NVL(A.DENP    ,0 ) AS DENP   "
        strSQL &= "  ,NVL(A.KYAKU   ,0 ) AS KYAKU  "
        strSQL &= "  ,NVL(A.GYO     ,0 ) AS GYO    "
        strSQL &= "  ,NVL(A.TANTO   ,0 ) AS TANTO  "
        strSQL &= "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "
        strSQL &= "  ,NVL(A.JAN     ,0 ) AS JAN    "
        strSQL &= "  ,NVL(A.BUMON   ,0 ) AS BUMON  "
        strSQL &= "  ,NVL(B.NM     ,' ') AS JAN_NM "
        strSQL &= "  ,NVL(A.KOSU    ,0 ) AS KOSU   "
        ' TAXKUBN 0 selects URKIN and URKEI; any other value selects the S-suffixed columns.
        strSQL &= "  ,DECODE(A.TAXKUBN, 0, A.URKIN ,A.URKINS) AS URKIN_N "
        strSQL &= "  ,DECODE(A.TAXKUBN, 0, A.URKEI, A.URKEIS) AS URKEI_N  "
        strSQL &= "  ,NVL(A.SKEIANBN ,0 ) AS SKEIANBN "
        strSQL &= "  ,NVL(A.MIXANBN  ,0 ) AS MIXANBN  "
        strSQL &= "  ,NVL(A.HINBAN ,' '  ) AS HINBAN "
        ' Either column is exposed as COLOR, and below as SSIZE, so the reports see the same
        ' column name whichever setting is active.
        If gblnColorNameType = True Then
            strSQL &= "  ,NVL(A.COLOR  ,' '  ) AS COLOR "
        Else
            strSQL &= "  ,NVL(A.COLONO  ,0  )  AS COLOR "
        End If
        If gblnSizeNameType = True Then
            strSQL &= "  ,NVL(A.SSIZE  ,' '  ) AS SSIZE "
        Else
            strSQL &= "  ,NVL(A.SIZENO  ,0  )  AS SSIZE "
        End If

        strSQL &= "  ,NVL(G.DATA2    ,0 ) AS TKOSU   "
        strSQL &= "  ,NVL(G.DATA3   ,0 ) AS TURIAGE  "
        strSQL &= "  ,NVL(G.DATA6   ,0 ) AS S_NEBK  "
        strSQL &= "  ,NVL(G.DATA10  ,0 ) AS TAX "
        strSQL &= " FROM URTZM A, SYOHN B, TENPO C, KMF D, TANTO E, URTZT G"
        strSQL &= " WHERE "

        strSQL &= "      A.S_DATE  = G.S_DATE " ''会社、日付、伝票は同じ
        strSQL &= "  AND A.KAISYA = G.KAISYA "
        strSQL &= "  AND A.TENPO  = G.TENPO "
        strSQL &= "  AND A.REGNO  = G.REGNO"
        strSQL &= "  AND A.KUBN  = G.KUBN "
        strSQL &= "  AND A.KYAKU  = G.KYAKU "
        strSQL &= "  AND A.DDATE  = G.DDATE "
        strSQL &= "  AND A.DENP  = G.DENP "
        strSQL &= "  AND A.BGYO = 0 "
        ''//----------------------------------------------------------
        strSQL &= "  AND A.DELDATE = 0 "
        ' Values are concatenated into the SQL text rather than passed as parameters, and txtTenpo
        ' goes through fncCheck_CInt first.
        strSQL &= "  AND G.KAISYA = " & gintIni会社
        strSQL &= "  AND G.TNMTNO = " & gintIni端末.ToString
        strSQL &= "  AND G.S_DATE BETWEEN " & intS_DATE_From.ToString & " AND " & intS_DATE_To.ToString

        strSQL &= "  AND G.TENPO = " & fncCheck_CInt(txtTenpo.Text)

        strSQL &= "  AND G.DKUBN = 0 "
        ' DATA13 = 1 is a condition of this range query only; fncMakeNowSQL does not apply it.
        strSQL &= "  AND G.DATA13 = 1 "
        strSQL &= "  AND G.DELDATE = 0 "

        ' The (+) marks make SYOHN, TENPO, KMF and TANTO optional. A missing master row gives the
        ' NVL defaults: ' ' for names and 0 for codes.
        strSQL &= "  AND A.KAISYA = B.KAISYA(+)"
        ''//  SYOHNマスタの店ロック状態 店コード=0 に分岐処理
        If gintSyohnTenpoLock = 1 Then
            strSQL &= "  AND 0 = B.TENPO(+)"
        Else
            strSQL &= "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL &= "  AND A.JAN    = B.CD(+)"
        strSQL &= "  AND A.KAISYA = C.KAISYA(+)"
        strSQL &= "  AND A.TENPO = C.CD(+)"
        strSQL &= "  AND A.KAISYA = D.KAISYA(+)"
        strSQL &= "  AND A.CCD = D.CCD(+)"
        strSQL &= "  AND A.KAISYA = E.KAISYA(+)"
        strSQL &= "  AND A.TANTO = E.CD(+)"

        ' The sort puts the lines of one slip together, in GYO order, within kind, store, customer
        ' and date.
        strSQL &= " ORDER BY A.KUBN, A.TENPO, A.KYAKU, A.DDATE, A.DENP, A.GYO "

        fncMakePrintSQL = strSQL
    End Function
    ''' <summary>
    ''' Sets company, program id and store on gobjURTZ, then returns the result of Update_DENPR for
    ''' the given date range. The store comes from txtTenpo, as in fncMakePrintSQL.
    ''' </summary>
    Private Function fncUpdatePrintFlg(ByVal intS_DATE_From As Integer, _
                                ByVal intS_DATE_To As Integer) As Boolean
        CntFP.mcntFPstrMsg = " 印刷済フラグ更新中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        With gobjURTZ
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
        End With
        fncUpdatePrintFlg = gobjURTZ.Update_DENPR(intS_DATE_From, intS_DATE_To)
    End Function

    ''' <summary>
    ''' Uses the same columns and joins as fncMakePrintSQL, but narrows the result to one slip. KUBN
    ''' comes from the argument, and S_DATE, TENPO, DDATE and DENP come from gobjURTZ.mudtKey as
    ''' they stand at call time. There is no terminal or DATA13 condition.
    ''' </summary>
    Private Function fncMakeNowSQL(ByVal intKUBN As Integer) As String
        Dim strSQL As String = ""

        strSQL &= " SELECT "
        strSQL &= "   NVL(A.KUBN    ,0 ) AS KUBN    "
        strSQL &= "  ,DECODE(A.KUBN ,1 ,'売上', '返品') AS KUBN_NM "
        strSQL &= "  ,NVL(A.TENPO   ,0 ) AS TENPO   "
        strSQL &= "  ,NVL(C.NM   ,' '  ) AS TENPO_NM "
        strSQL &= "  ,NVL(D.NM   ,' '  ) AS KMF_NM "
        strSQL &= "  ,NVL(D.SKUBN1  ,0 ) AS SKUBN1 "
        strSQL &= "  ,NVL(D.SKUBN2  ,0 ) AS SKUBN2 "
        strSQL &= "  ,NVL(D.SKUBN3  ,0 ) AS SKUBN3 "
        strSQL &= "  ,NVL(A.DDATE   ,0 ) AS DDATE  "
        strSQL &= "  ,NVL(A.DENP    ,0 ) AS DENP   "
        strSQL &= "  ,NVL(A.KYAKU   ,0 ) AS KYAKU  "
        strSQL &= "  ,NVL(A.GYO     ,0 ) AS GYO    "
        strSQL &= "  ,NVL(A.TANTO   ,0 ) AS TANTO  "
        strSQL &= "  ,NVL(E.NM   ,' '  ) AS TANTO_NM "
        strSQL &= "  ,NVL(A.JAN     ,0 ) AS JAN    "
        strSQL &= "  ,NVL(A.BUMON   ,0 ) AS BUMON  "
        strSQL &= "  ,NVL(B.NM     ,' ') AS JAN_NM   "
        strSQL &= "  ,NVL(A.KOSU    ,0 ) AS KOSU   "
        strSQL &= "  ,DECODE(A.TAXKUBN, 0, A.URKIN ,A.URKINS) AS URKIN_N "
        strSQL &= "  ,DECODE(A.TAXKUBN, 0, A.URKEI, A.URKEIS) AS URKEI_N  "
        strSQL &= "  ,NVL(A.SKEIANBN ,0 ) AS SKEIANBN "
        strSQL &= "  ,NVL(A.MIXANBN  ,0 ) AS MIXANBN  "
        strSQL &= "  ,NVL(A.HINBAN ,' '  ) AS HINBAN "
        If gblnColorNameType = True Then
            strSQL &= "  ,NVL(A.COLOR  ,' '  ) AS COLOR "
        Else
            strSQL &= "  ,NVL(A.COLONO  ,0  )  AS COLOR "
        End If
        If gblnSizeNameType = True Then
            strSQL &= "  ,NVL(A.SSIZE  ,' '  ) AS SSIZE "
        Else
            strSQL &= "  ,NVL(A.SIZENO  ,0  )  AS SSIZE "
        End If
        strSQL &= "  ,NVL(G.DATA2    ,0 ) AS TKOSU   "
        strSQL &= "  ,NVL(G.DATA3   ,0 ) AS TURIAGE  "
        strSQL &= "  ,NVL(G.DATA6   ,0 ) AS S_NEBK  "
        strSQL &= "  ,NVL(G.DATA10  ,0 ) AS TAX "
        strSQL &= " FROM URTZM A, SYOHN B, TENPO C, KMF D, TANTO E, URTZT G"
        strSQL &= " WHERE "

        strSQL &= "      A.KAISYA = G.KAISYA "
        strSQL &= "  AND A.S_DATE = G.S_DATE "
        strSQL &= "  AND A.TENPO  = G.TENPO "
        strSQL &= "  AND A.REGNO  = G.REGNO"
        strSQL &= "  AND A.KUBN   = G.KUBN "
        strSQL &= "  AND A.KYAKU  = G.KYAKU "
        strSQL &= "  AND A.DDATE  = G.DDATE "
        strSQL &= "  AND A.DENP   = G.DENP "
        strSQL &= "  AND A.BGYO = 0 "
        ''//----------------------------------------------------------
        strSQL &= "  AND A.DELDATE = 0 "
        strSQL &= "  AND G.KAISYA = " & gintIni会社
        With gobjURTZ
            strSQL &= "  AND G.KUBN   = " & intKUBN.ToString
            strSQL &= "  AND G.S_DATE   = " & .mudtKey.intS_DATE
            strSQL &= "  AND G.TENPO   = " & .mudtKey.intTENPO
            strSQL &= "  AND G.DDATE   = " & .mudtKey.intDDATE
            strSQL &= "  AND G.DENP   = " & .mudtKey.intDENP
        End With
        strSQL &= "  AND G.DKUBN = 0 "
        strSQL &= "  AND G.DELDATE = 0 "

        strSQL &= "  AND A.KAISYA = B.KAISYA(+)"
        ''//  SYOHNマスタの店ロック状態 店コード=0 に分岐処理
        If gintSyohnTenpoLock = 1 Then
            strSQL &= "  AND 0 = B.TENPO(+)"
        Else
            strSQL &= "  AND A.TENPO  = B.TENPO(+)"
        End If
        strSQL &= "  AND A.JAN    = B.CD(+)"
        strSQL &= "  AND A.KAISYA = C.KAISYA(+)"
        strSQL &= "  AND A.TENPO = C.CD(+)"
        strSQL &= "  AND A.KAISYA = D.KAISYA(+)"
        strSQL &= "  AND A.CCD = D.CCD(+)"
        strSQL &= "  AND A.KAISYA = E.KAISYA(+)"
        strSQL &= "  AND A.TANTO = E.CD(+)"

        strSQL &= " ORDER BY A.KUBN, A.TENPO, A.KYAKU, A.DDATE, A.DENP, A.GYO "

        fncMakeNowSQL = strSQL
    End Function

    ''' <summary>
    ''' Adds three name columns once, then fills them for every row by lookups through gobjSName. An
    ''' SKUBN value of 0 or less, or a failed lookup, gives an empty string.
    ''' </summary>
    Private Sub SetSNAME_NM(ByRef dtbPrint As DataTable)
        Dim lngSNAME As Long

        ' Only SNAME1_NM is checked, because the three columns are added together here. Calling
        ' again on the same table reuses them.
        If dtbPrint.Columns.Item("SNAME1_NM") Is Nothing Then
            dtbPrint.Columns.Add("SNAME1_NM", GetType(String))
            dtbPrint.Columns.Add("SNAME2_NM", GetType(String))
            dtbPrint.Columns.Add("SNAME3_NM", GetType(String))
        End If

        For Each dtrPrint As DataRow In dtbPrint.Rows
            lngSNAME = dtrPrint.Item("SKUBN1")

            ' The single slot mudtSNAME(0) serves all three lookups, so each name is read right
            ' after its own fncその他名_get call.
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                ' Main codes 91, 92 and 93 go with SKUBN1, SKUBN2 and SKUBN3 respectively.
                .mintMAIN = 91
                .mlngSUB = lngSNAME
            End With
            ' AndAlso skips the lookup when the code is not positive. The SKUBN columns come from
            ' NVL(...,0), so a null becomes 0 and gives an empty name.
            If 0 < lngSNAME AndAlso gobjSName.fncその他名_get = True Then
                dtrPrint.Item("SNAME1_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrPrint.Item("SNAME1_NM") = ""
            End If

            lngSNAME = dtrPrint.Item("SKUBN2")
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 92
                .mlngSUB = dtrPrint.Item("SKUBN2")
            End With
            If 0 < lngSNAME AndAlso gobjSName.fncその他名_get = True Then
                dtrPrint.Item("SNAME2_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrPrint.Item("SNAME2_NM") = ""
            End If

            lngSNAME = dtrPrint.Item("SKUBN3")
            With gobjSName.mudtSNAME(0)
                .mintKAISYA = gintIni会社
                .mintMAIN = 93
                .mlngSUB = dtrPrint.Item("SKUBN3")
            End With
            If 0 < lngSNAME AndAlso gobjSName.fncその他名_get = True Then
                dtrPrint.Item("SNAME3_NM") = gobjSName.mudtSNAME(0).mstrNM
            Else
                dtrPrint.Item("SNAME3_NM") = ""
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints the slip just written straight to the printer named in lblPrinter, without the
    ''' viewer, choosing the reports by chkPrint and chkReceipt. It returns True unless the query
    ''' returns a negative code.
    ''' </summary>
    Private Function QuickPrint(ByVal strMsg As String) As Boolean
        Dim intRetCD As Integer = -1
        ' The combo index is shifted by one, so index 0 queries KUBN 1 and index 1 queries KUBN 2.
        Dim intKUBUN As Integer = cboKUBUN.SelectedIndex + 1


        ' fncMakeNowSQL reads gobjURTZ.mudtKey, so this call prints whichever slip key is held
        ' there at this moment.
        Dim strSQL As String = fncMakeNowSQL(intKUBUN)

        CntFP.mcntFPstrMsg = strMsg & " 印刷中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        CntFP.mcntFPintPbar(0) = 100
        CntFP.mcntFPintPbar(1) = 0
        If gdtbPrint Is Nothing Then
            gdtbPrint = New DataTable
        End If
        intRetCD = gobjURTZ.FncSQL_DataTable_EXEC(strSQL, gdtbPrint)

        ' Zero rows does not stop printing here; it only replaces the text used in the final
        ' status message.
        If intRetCD = 0 Then    ''// 0件の場合
            strMsg = "印刷する伝票はありません。"
        ElseIf intRetCD < 0 Then
            Return False
        End If

        CntFP.mcntFPintPbar(1) = 30
        CntFP.cntsubFP_Disp(6)
        If chkPrint.Checked Then
            Dim rptURTZ As New rptURTZT2
            rptURTZ.DataSource = gdtbPrint

            rptURTZ.Document.Printer.Landscape = True
            rptURTZ.Document.Printer.PrinterName = lblPrinter.Text
            rptURTZ.Run()
            ' Print is given False as its first argument, so no print dialog is shown before
            ' printing.
            rptURTZ.Document.Print(False, False, True)
        End If

        ' The progress value steps through 0, 30 and 50, then goes back to 0 when done.
        CntFP.mcntFPintPbar(1) = 50
        CntFP.cntsubFP_Disp(6)
        If chkReceipt.Checked Then
            Call SetSNAME_NM(gdtbPrint)
            Dim rptReceipt As New rptReceipt
            rptReceipt.DataSource = gdtbPrint

            rptReceipt.Document.Printer.Landscape = True
            rptReceipt.Document.Printer.PrinterName = lblPrinter.Text
            rptReceipt.Run()
            rptReceipt.Document.Print(False, False, True)
        End If

        CntFP.mcntFPintPbar(1) = 0
        CntFP.cntsubFP_Disp(6)
        CntFP.mcntFPstrMsg = strMsg & " 印刷処理完了"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        Return True
    End Function

#End Region

#Region " カーソル移動"
    ''' <summary>
    ''' Stores the JAN of the active sheet row in glngMrsJAN when the sheet loses focus. The value
    ''' is reset to 0 first, so an empty sheet leaves 0.
    ''' </summary>
    Private Sub mrsMEISAI_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.LostFocus
        Dim intRow As Integer
        glngMrsJAN = 0
        If mrsMEISAI.MaxMRows > 0 Then
            intRow = mrsMEISAI.ActiveMRowIndex
            glngMrsJAN = CType(mrsMEISAI.Item(intRow, "JAN").Value, Long)
        End If
    End Sub
#End Region

#End Region

End Class
