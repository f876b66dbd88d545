' Sets up the header part of the sales slip entry form: the head panel captions, the function-key
' panel, the detail grid's behaviour, and the header inputs configured from a screen-definition
' XML file. The XML is deserialized into mXml画面定義, and each comma-separated record is split into
' gudt項目Data slots 1–10 (slot 0 holds only the printer name). Those slots then drive visibility,
' caption and tab order of the matching controls. The header controls are also registered in
' mctrlKey under the same slot numbers as their Tag values, and both header checks walk slots 3–10
' to report the first bad input and return focus to it. Enter in the slip-number box ties these
' together: in new mode it assigns a number if needed, validates, rejects duplicates, locks the
' key fields and moves into the grid; in change/delete mode it loads and shows the existing slip.
Imports YA0501.modYA0501
Imports YA0501.modYA0501MF_Get
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.MultiRow
Imports YA0501.frmYA0501.ReceiptPrint
Imports YA0501.cls_差引き売上
Imports YA0501.cls_まとめ売上
Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

#Region "メンバー変数宣言"

#End Region

    ''' <summary>
    ''' Fills head panel slots 0–8 with the screen title, program name and version, and the store,
    ''' terminal and staff numbers from the ini globals, then fixes the window so it cannot be
    ''' resized, minimized or closed from the title bar.
    ''' </summary>
    Private Sub subInit_HeadPanel()

        With Me.CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = "売上伝票 入力"
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString
        End With

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterScreen
            .KeyPreview = True

            ' Window caption is the program id plus slot 0 with spaces removed, e.g. "売上伝票 入力"
            ' gives "YA0501売上伝票入力".
            .Text = "YA0501" & Replace(.CntHP.mcntHP_NAME(0), " ", "")

            .FormBorderStyle = FormBorderStyle.Fixed3D

            'ラベルの枠を透明に
            .lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
            .lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.None
            .lbl処理区分.BorderStyle = System.Windows.Forms.BorderStyle.None
        End With

        '個別設定
        With Me
            ' The Tag numbers equal the mctrlKey index and the gudt項目Data slot of each control,
            ' and the check functions map a loop index to its message and focus target through
            ' this order. chkReceipt shares Tag 2 with chkPrint but is not put in mctrlKey, so
            ' slot 2 refers to chkPrint only.
            .cboKUBUN.Tag = 1
            .chkPrint.Tag = 2
            .txtTenpo.Tag = 3
            .txt顧客.Tag = 4
            .txt客層.Tag = 5
            .txtTanto.Tag = 6
            .txtBiko.Tag = 7
            .txtRegi.Tag = 8
            .txtDDate.Tag = 9
            .txtDenp.Tag = 10
            .chkReceipt.Tag = 2
            mctrlKey(1) = .cboKUBUN
            mctrlKey(2) = .chkPrint
            mctrlKey(3) = .txtTenpo
            mctrlKey(4) = .txt顧客
            mctrlKey(5) = .txt客層
            mctrlKey(6) = .txtTanto
            mctrlKey(7) = .txtBiko
            mctrlKey(8) = .txtRegi
            mctrlKey(9) = .txtDDate
            mctrlKey(10) = .txtDenp
        End With

    End Sub
    ''' <summary>
    ''' Slots 1–12 carry the labels F1–F12; slots 13 onward reuse F1–F12 labels with a trailing
    ''' space. Only slots 0, 1, 13, 15 and 17 start enabled; the rest start disabled here.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim i As Integer

        'クリア
        With Me.CntFP
            .mcntFP_Init()

            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "会計"
            .mcntFPcolBColor(5) = gcolB会計
            .mcntFPcolFColor(5) = gcolF会計

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = False
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "印刷"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = gstrFunc12Nm
            .mcntFPcolBColor(12) = Color.WhiteSmoke
            .mcntFPcolFColor(12) = Color.DarkGreen

            .mcntFPintF_FUNC(13) = True
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = True
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            .mcntFPintF_FUNC(19) = False
            .mcntFPstrL_NAME(19) = "F7 "
            .mcntFPstrB_NAME(19) = "商品履歴"
            .mcntFPcolBColor(19) = gcolB変更
            .mcntFPcolFColor(19) = gcolF変更

            .mcntFPintF_FUNC(20) = False
            .mcntFPstrL_NAME(20) = "F8 "
            .mcntFPstrB_NAME(20) = "顧客履歴"
            .mcntFPcolBColor(20) = gcolB削除
            .mcntFPcolFColor(20) = gcolF削除

            ' Copies the enabled flags of slots 1–24 into the caller's array, so blnFkeyUse needs
            ' an upper bound of at least 24; slot 0 is not copied.
            For i = 1 To 24
                blnFkeyUse(i) = .mcntFPintF_FUNC(i)
            Next


        End With

    End Sub

    ''' <summary>
    ''' Configures the detail grid so Enter moves to the next cell, rows alternate white and light
    ''' cyan, and scrolling goes by record. It also records the pixel edges of the JAN and BUMON
    ''' columns.
    ''' </summary>
    Private Sub subSet_MrsPropaty()

        With Me.mrsMEISAI

            .AlternateMRowColor = True
            .MRowColorPattern = New Color() {Color.White, Color.FromArgb(192, 255, 255)}


            Dim aryShortCut As MKeyAction()

            aryShortCut = New MKeyAction() {MKeyAction.MoveNext}
            .Shortcuts.Add(Keys.Enter, aryShortCut)
            .Shortcuts.Add(Keys.F4, New Integer() {-1})


            .KeepHighlighted = False
            .ColumnHeaders.AllowResize = DirectionMode.Horizontal
            .EditType = EditType.Button
            .HighlightEditText = True
            .ExitOnArrows = True
            .AllowUserToAddMRows = False
            .VScrollUnit = VScrollUnit.Record

            Dim w As Integer
            w = .RowHeaders.GetColumnWidth(0)

            ' The edges are measured from the row header width. For example, a row header of 40,
            ' column widths of 120, 60 and 80 for header columns 0–2 give JAN 40–160 and BUMON
            ' 220–300; BUMON's left edge adds column 1's width to JAN's right edge.
            mintPosX1_mrsJAN = w
            mintPosX2_mrsJAN = mintPosX1_mrsJAN + .ColumnHeaders(0, 0).Size.Width
            mintPosX1_mrsBUMON = mintPosX2_mrsJAN + .ColumnHeaders(1, 0).Size.Width
            mintPosX2_mrsBUMON = mintPosX1_mrsBUMON + .ColumnHeaders(2, 0).Size.Width

        End With

    End Sub


    ''' <summary>
    ''' Reads the screen-definition file with the system default encoding. The Catch covers
    ''' deserialization and every later conversion step, so any bad record ends the whole program.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        '   機能        :設定ファイル読込み処理
        '   引数        :なし
        '   戻り値      :なし
        '   機能説明    :
        '   備考        :

        Dim strPath As String = gstrAPL_PATH & C_FILE_MyXML  '   Xmlファイル

        '  XmlSerializerオブジェクトを作成
        Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

        '   読み込むファイルを開く
        Dim sr As StreamReader = New StreamReader(strPath, System.Text.Encoding.Default)

        '  XMLファイルから読み込み、逆シリアル化する
        Try

            ' The reader is closed before conversion, and subXml_to_項目Data must run before
            ' sub画面項目セット処理 because the latter reads only gudt項目Data.
            Me.mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)

            '   ファイルを閉じる
            sr.Close()

            '   XMLデータに移す
            subXml_to_項目Data()
            sub画面項目セット処理()

        Catch ex As Exception
            '   ファイルを閉じる
            sr.Close()

            '  メッセージを表示
            Dim strMsg As String = "運用設定情報の取得エラー" & vbCrLf &
                                                "プログラムを終了します"
            ' After the message, End terminates the process at once, without normal form shutdown.
            MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                                    System.Windows.Forms.MessageBoxIcon.Exclamation)
            End
        End Try

    End Sub

    ''' <summary>
    ''' Each XML property is one comma-separated record. It is stored in the gudt項目Data slot that
    ''' matches the control's Tag, so the slot numbers here must stay aligned with subInit_HeadPanel
    ''' and sub画面項目セット処理.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        gudt項目Data(0).strName = mXml画面定義.XmlMyPrinter

        '   区分
        Dim strData() As String
        strData = Split(mXml画面定義.Xml区分, ",")
        sub各項目定義変換処理(strData, 1)

        '   納品書印刷()
        strData = Split(mXml画面定義.Xml納品書印刷, ",")
        sub各項目定義変換処理(strData, 2)

        '   店舗()
        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 3)

        '   顧客()
        strData = Split(mXml画面定義.Xml顧客, ",")
        sub各項目定義変換処理(strData, 4)

        '   客層()
        strData = Split(mXml画面定義.Xml客層, ",")
        sub各項目定義変換処理(strData, 5)

        '   担当者()
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, 6)

        '   備考()
        strData = Split(mXml画面定義.Xml備考, ",")
        sub各項目定義変換処理(strData, 7)

        '   レジ番号()
        strData = Split(mXml画面定義.Xmlレジ番号, ",")
        sub各項目定義変換処理(strData, 8)

        '   売上日付()
        strData = Split(mXml画面定義.Xml売上日付, ",")
        sub各項目定義変換処理(strData, 9)

        '   伝票番号()
        strData = Split(mXml画面定義.Xml伝票番号, ",")
        sub各項目定義変換処理(strData, 10)

    End Sub
    ''' <summary>
    ''' Needs at least nine fields, and fields 1–5 must be integers. A short record or a non-numeric
    ''' field throws, and that error lands in the Catch of subXml_画面定義_Read. Example:
    ''' "区分,1,0,1,1,0,,," gives name 区分, level 1, init 0, index 1, tab stop 1, focus 0, and empty
    ''' text fields.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        gudt項目Data(intI).strName = strData(0)
        gudt項目Data(intI).intLevel = CInt(strData(1))
        gudt項目Data(intI).intInit = CInt(strData(2))
        gudt項目Data(intI).intIndex = CInt(strData(3))
        gudt項目Data(intI).intTabStop = CInt(strData(4))
        gudt項目Data(intI).intFocus = CInt(strData(5))
        gudt項目Data(intI).strNewSet = strData(6).Trim
        gudt項目Data(intI).strMemo1 = strData(7).Trim.TrimEnd()
        gudt項目Data(intI).strMemo2 = strData(8).TrimEnd()

    End Sub
    ''' <summary>
    ''' Slot 2 has no caption label and applies to the print group box. Slots 3–6 also pass the name
    ''' label that shows the looked-up master name.
    ''' </summary>
    Private Sub sub画面項目セット処理()

        With Me
            Call subSet画面項目属性(1, .lbl区分, .cboKUBUN)
            Call subSet画面項目属性(2, Nothing, .grpPrint)
            Call subSet画面項目属性(3, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            Call subSet画面項目属性(4, .lbl顧客CCD, .txt顧客, .lbl顧客NM)
            Call subSet画面項目属性(5, .lbl客層CD, .txt客層, .lbl客層NM)
            Call subSet画面項目属性(6, .lblTantoCD, .txtTanto, .lblTantoNM)
            Call subSet画面項目属性(7, .lblBiko, .txtBiko)
            Call subSet画面項目属性(8, .lblRegi, .txtRegi)
            Call subSet画面項目属性(9, .lblDDate, .txtDDate)
            Call subSet画面項目属性(10, .lblDenp, .txtDenp)

        End With
    End Sub
    ''' <summary>
    ''' All given controls are hidden first and shown again only when the slot's level is above 0,
    ''' so a level of 0 or less keeps the whole item hidden. The caption, tab index and tab stop are
    ''' applied only to shown items.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer,
                  ByVal lbl項目名 As Label, ByVal NnsTxt As Control, Optional lblコメント As Label = Nothing)
        '   機能        :画面項目属性設定処理
        '   引数        :SCMN_DEFNディレクトリの運用設定１データ　
        '   戻り値      :なし
        '   機能説明    :
        '   備考        :

        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False

        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False


        If gudt項目Data(intI).intLevel > 0 Then

            '   レベルあり、ラベル、テキストボックス、コンボボックス
            If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
            NnsTxt.Visible = True

            If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(gudt項目Data(intI).strName)
            NnsTxt.TabIndex = gudt項目Data(intI).intIndex
            ' Integer to Boolean conversion makes 0 False and any other value True.
            NnsTxt.TabStop = gudt項目Data(intI).intTabStop          'タブストップ


            If lblコメント IsNot Nothing Then lblコメント.Visible = True

        End If

    End Sub

    ''' <summary>
    ''' Enter on the division combo or either check box moves focus forward in tab order, wrapping
    ''' past the last control.
    ''' </summary>
    Private Sub subNextCtrl_KeyDown(sender As Object, e As KeyEventArgs) Handles cboKUBUN.KeyDown, chkPrint.KeyDown, chkReceipt.KeyDown
        If e.KeyCode = Keys.Enter Then
            SelectNextControl(ActiveControl, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Reacts only to Enter, and in this file only in new, change and delete modes.
    ''' </summary>
    Private Sub txtDenp_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenp.KeyDown


        Dim strMsg As String = ""

        If e.KeyCode <> Keys.Enter Then Exit Sub


        Select Case genmMode
            Case 処理Mode.新規
                ' A blank slip number is filled from the next sequence value before validation, so
                ' validation sees a number.
                If txtDenp.Text = "" Then
                    gobjCommDB.pfcGetUriitzSEQ_999()
                    txtDenp.Text = gobjCommDB.mintUritzSEQ_999.ToString
                    txtDenp.Refresh()
                End If
                If fncCheck_HeddaKeyValue() = False Then Exit Sub
                '   既に伝票があるかチェック
                If 0 < fncGetDenpCount() Then
                    strMsg = "既にこの伝票はあります。 処理を中止します。"
                    MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Exit Sub
                End If


                '   フォーカス処理

                With Me
                    ' Freezes the division, store and customer once line entry begins, and enables
                    ' the subtotal discount input.
                    .cboKUBUN.Enabled = False
                    .txtTenpo.Enabled = False
                    .cboTenpo.Enabled = False
                    .txt顧客.Enabled = False
                    .txt小計値引.Enabled = True

                    ' An empty grid gets one row marked "*" so there is a cell to receive focus.
                    If .mrsMEISAI.MaxMRows = 0 Then
                        .mrsMEISAI.MaxMRows = 1
                        .mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
                    End If


                    Call sub処理区分Fkey設定(genmMode)
                    .mrsMEISAI.Focus()
                    .mrsMEISAI.KeyAction(MKeyAction.PrevContent)
                    .mrsMEISAI.KeyAction(MKeyAction.ActiveCellTop)
                    Return
                End With

            ' Change and delete need only non-zero store, register, date and slip number. The slip
            ' is displayed only when fncGet_1伝票 reports it was found.
            Case 処理Mode.変更, 処理Mode.削除


                If fncCheck_HeddaKey検索() = False Then Exit Sub

                If fncGet_1伝票() Then
                    sub表示_1伝票()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Shows the store name from the store table, or the text that fncGetNM_MyTable returns when
    ''' the code is not registered.
    ''' </summary>
    Private Sub txtTenpo_Validated(sender As Object, e As EventArgs) Handles txtTenpo.Validated
        Me.lblTenpoNM.Text = fncGetNM_MyTable(modYA0501MF_Get.gdtbTENPO,
                                     fncCheck_CInt(txtTenpo.Text))
        lblTenpoNM.Refresh()

    End Sub
    ''' <summary>
    ''' When a customer label code is configured, the typed value is first converted through
    ''' gobj共通JAN and replaced by the result. A failed conversion shows a message and stops before
    ''' the master lookup.
    ''' </summary>
    Private Sub txt顧客_Validated(sender As Object, e As EventArgs) Handles txt顧客.Validated
        Dim lng得意先CD As Long
        Dim Bln得意先 As Boolean

        lng得意先CD = fncCheck_CLng(txt顧客.Text)
        If gintKYAKU_Lable_CD > 0 Then
            gobj共通JAN.mlngInJAN = lng得意先CD
            gobj共通JAN.mintKYAKU_Label_CD = gintKYAKU_Lable_CD

            If gobj共通JAN.Fnc顧客ラベル処理() = True Then

                lng得意先CD = gobj共通JAN.mlngOutJAN
                txt顧客.Text = gobj共通JAN.mlngOutJAN.ToString
            Else
                Dim strMsg As String = "得意先ｺｰﾄﾞの値が正しくありません。"

                MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                                System.Windows.Forms.MessageBoxIcon.Exclamation)
                lbl顧客NM.Text = "得意先コード 未登録"
                Exit Sub
            End If
        End If

        ' Looks the customer up for the ini company. A found code shows its name; code 0 clears
        ' the name; any other unknown code shows the not-registered text.
        gobjKmf.mintKaisya = gintIni会社
        Bln得意先 = gobjKmf.fncGetByCCD(lng得意先CD)
        If Bln得意先 Then
            txt顧客.Text = lng得意先CD.ToString
            lbl顧客NM.Text = gobjKmf.mudtKMF(0).mstrNM
        Else
            If lng得意先CD = 0 Then
                lbl顧客NM.Text = ""
            Else
                lbl顧客NM.Text = "得意先コード 未登録"
            End If
        End If
    End Sub
    ''' <summary>
    ''' An unknown 客層 code of 0 clears the name instead of showing "未登録", so a blank or zero 客層 is
    ''' displayed as no entry.
    ''' </summary>
    Private Sub txt客層_Validated(sender As Object, e As EventArgs) Handles txt客層.Validated
        lbl客層NM.Text = fncGetNM_MyTable(modYA0501MF_Get.gdtbKYAKUSOU,
                                     fncCheck_CInt(txt客層.Text))
        If lbl客層NM.Text = "未登録" AndAlso
           (fncCheck_CLng(txt客層.Text) = 0) Then
            lbl客層NM.Text = ""
        End If
        lbl客層NM.Refresh()
    End Sub
    Private Sub txtTanto_Validated(sender As Object, e As EventArgs) Handles txtTanto.Validated
        Me.lblTantoNM.Text = fncGetNM_MyTable(modYA0501MF_Get.gdtbTANTO,
                             fncCheck_CInt(txtTanto.Text))
        lblTantoNM.Refresh()
    End Sub

    ''' <summary>
    ''' Returns 0 when the check is skipped (cancel flag set, the box reports an error value, or the
    ''' text is empty), -1 when the code is not registered, and 1 when found. strNM is written only
    ''' on 1. Every path that reaches the end clears mblnChk_Cancel.
    ''' </summary>
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, ByVal sender As Object, ByRef strNM As String, ByVal dtb As DataTable) As Integer
        Dim obj As NnsTextBox.NnsTextBox = CType(sender, NnsTextBox.NnsTextBox)
        Dim obj1
        Dim w_NM As String = ""
        fncGetNM = 0

        mblnERR_On = True

        If mblnChk_Cancel Or obj.NnsErrValue Then
            mblnChk_Cancel = False
            Exit Function
        End If

        If obj.Text = "" Then
            obj.Focus()
            mblnERR_On = True
            mblnChk_Cancel = False
            Exit Function
        End If


        obj1 = obj.Text

        w_NM = fncGetNM_MyTable(dtb, obj1)
        If w_NM = "未登録" Then

            ' When unregistered codes are not allowed, the text is selected and focus stays in the
            ' box, with mblnERR_On left True.
            fncGetNM = -1
            If bln未登録_許可 Then
                mblnERR_On = False
            Else

                obj.SelectAll()

                obj.Focus()
                mblnERR_On = True
            End If

        Else
            obj.Text = obj1.ToString
            mblnERR_On = False
            strNM = w_NM
            fncGetNM = 1
        End If
        mblnChk_Cancel = False

    End Function
    ''' <summary>
    ''' The first loop skips slot 7 (remarks) as optional. Exit For leaves i at the first empty
    ''' slot, and that index is then used to focus it. i is read only when a message was set, so it
    ''' always names the failing control.
    ''' </summary>
    Public Function fncCheck_HeddaKeyValue() As Boolean
        '   機能        :　必須項目未入力　存在しない得意先
        '                   レジ番号　売上日付　売上番号のチェック
        '   引数        :
        '   戻り値      : True    :処理継続
        '                 False   :入力エラー
        '   機能説明    :

        Dim i As Integer
        Dim strMSg As String = ""
        Dim lng得意先CD As Long

        For i = 3 To 10

            If i = 7 Then
                '   最初の行

            Else

                If mctrlKey(i).Text = "" Then
                    Select Case i
                        Case 3
                            strMSg = "店舗番号の入力がありません"
                            Exit For
                        Case 4
                            strMSg = "得意先の入力がありません"
                            Exit For
                        Case 5
                            strMSg = "客層の入力がありません"
                            Exit For
                        Case 6
                            strMSg = "担当者の入力がありません"
                            Exit For
                        Case 8
                            strMSg = "レジ番号の入力がありません"
                            Exit For
                        Case 9
                            strMSg = "売上日付の入力がありません"
                            Exit For
                        Case 10
                            strMSg = "伝票番号の入力がありません"
                            Exit For

                    End Select
                End If

            End If
        Next i

        If strMSg <> "" Then
            MessageBox.Show(strMSg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If

        '   店舗番号数値チェック
        If fncGetNM_MyTable(modYA0501MF_Get.gdtbTENPO, CInt(txtTenpo.Text)) = "未登録" Then
            strMSg = "店舗番号の登録がありません"
            i = 3
        End If

        '   得意先コードチェック(存在しなければエラー)

        lng得意先CD = CLng(txt顧客.Text)
        ' Each later check runs only while strMSg is still empty, so the first failure in the
        ' order store, customer, 客層, staff wins and i points at its control. A customer, 客層 or
        ' staff code of 0 skips its registration check.
        gobjKmf.mintKaisya = gintIni会社
        If strMSg = "" AndAlso lng得意先CD > 0 AndAlso gobjKmf.fncGetByCCD(lng得意先CD) = False Then

            strMSg = "得意先コードの登録がありません"
            i = 4
        End If

        '   客層
        lng得意先CD = CLng(txt客層.Text)
        If strMSg = "" AndAlso 0 < lng得意先CD AndAlso
           fncGetNM_MyTable(modYA0501MF_Get.gdtbKYAKUSOU, lng得意先CD) = "未登録" Then

            strMSg = "客層コードの登録がありません"
            i = 5
        End If

        ' The staff code is converted with fncCheck_CLng rather than CLng before the comparison.
        lng得意先CD = fncCheck_CLng(txtTanto.Text)
        If strMSg = "" AndAlso lng得意先CD > 0 AndAlso
           fncGetNM_MyTable(modYA0501MF_Get.gdtbTANTO, CInt(txtTanto.Text)) = "未登録" Then

            strMSg = "担当者番号の登録がありません"
            i = 6
        End If
        If strMSg <> "" Then
            MessageBox.Show(strMSg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If

        ' A slip number of 0 fails without a message.
        If CInt(mctrlKey(10).Text.Trim) = 0 Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Treats a value that fncCheck_CLng turns into 0 as missing. Customer, 客層, staff and remarks
    ''' may be empty or 0 for a lookup, and no master registration checks are made here.
    ''' </summary>
    Private Function fncCheck_HeddaKey検索() As Boolean
        '   機能        :　必須項目未入力　存在しない得意先
        '                   レジ番号　売上日付　売上番号のチェック
        '   引数        :
        '   戻り値      : True    :処理継続
        '                 False   :入力エラー
        '   機能説明    :

        Dim i As Integer
        Dim strMSg As String = ""

        For i = 3 To 10

            If i = 7 Then
                '   最初の行

            Else

                If fncCheck_CLng(mctrlKey(i).Text) = 0 Then
                    Select Case i
                        Case 3
                            strMSg = "店舗番号の入力がありません"
                            Exit For

                        Case 4, 5, 6
                            Continue For

                        Case 8
                            strMSg = "レジ番号の入力がありません"
                            Exit For
                        Case 9
                            strMSg = "売上日付の入力がありません"
                            Exit For
                        Case 10
                            strMSg = "伝票番号の入力がありません"
                            Exit For

                    End Select
                End If

            End If
        Next i

        If strMSg <> "" Then
            MessageBox.Show(strMSg, "確認", System.Windows.Forms.MessageBoxButtons.OK,
                            System.Windows.Forms.MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If

        Return True

    End Function

End Class
