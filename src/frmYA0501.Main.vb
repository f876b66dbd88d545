' Runs a sales-entry screen: it prepares the shared database object, builds the header and
' function-key panels, loads master data, and routes function keys to mode changes, checkout,
' printing, slip search, execution and settings. Load runs first and reads the screen definition.
' Shown then resets the screen and calls subInitDB, which loads masters, adapts the print options
' and enables the key panel. The mblnFkeyUse array is the shared key map: handlers edit it and
' then call subFkey_Function to push it to the panel. sub画面初期化 is the common reset, and most key
' handlers call it again after a successful write.
Imports cntHaedPanel.cntHeadPanel
Imports cntFkeyPanel.cntFkeyPanel
Imports System.IO
Imports System.Windows.Forms

Partial Public Class frmYA0501
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared with upper bound 24, so it holds 25 flags; only indices 1 to 24 are copied to the
    ''' panel, matching F1 to F24, and index 0 stays unused.
    ''' </summary>
    Private mblnFkeyUse(24) As Boolean
    Private mctrlKey(10) As Control         'フォーカスセットコントロール格納用
    Private mint総合計額 As Integer = 0

    ''' <summary>
    ''' While True, F12 returns at once; the F12 branch always clears it afterwards.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False
    ''' <summary>
    ''' True only when a database object was supplied before Load; FormClosed then leaves the shared
    ''' connection open instead of closing it.
    ''' </summary>
    Private mblnCalledFromMenu As Boolean = False
    ''' <summary>
    ''' Decides the F17 settings key: when True, sub画面初期化 disables that key.
    ''' </summary>
    Private mblnModeASP As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If (My.Computer.Info.OSFullName.IndexOf("Vista") > 0 Or _
            My.Computer.Info.OSFullName.IndexOf("2008") > 0 Or _
            My.Computer.Info.OSFullName.IndexOf("7") > 0) Then
            cboKUBUN.FlatStyle = FlatStyle.Popup

        End If

        gstrVER = "Ver " & Me.ProductVersion
    End Sub
    ''' <summary>
    ''' The string argument is ignored; this behaves exactly like the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub
    ''' <summary>
    ''' Storing the caller's object in the global lets Load take the menu-launched branch, which
    ''' logs startup and keeps the connection open on close.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()

        gobjCommDB = objCommDB
    End Sub
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()

        gobjCommDB = objCommDB
    End Sub

    Private Sub frmYA0501_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'CommDB設定 および アプリケーションモードの設定
        If IsNothing(gobjCommDB) Then
            ' Standalone start: a fresh object is created, no startup log is written and
            ' mblnCalledFromMenu stays False.
            gobjCommDB = New clsCommDB.mclsCommDB

        Else
            gobjCommDB.mstrPGMID = gstrPGMID
            gobjCommDB.psbログ出力("起動")
            mblnCalledFromMenu = True
        End If
        ' Every start begins in new-entry mode; F7 and F8 switch to edit or delete later.
        genmMode = 処理Mode.新規

        'Main処理
        If Not fncStartMain() Then
            End
        End If

        ' The screen definition must be loaded before the panels are set up, and subInitDB later
        ' reads its printer setting.
        subXml_画面定義_Read()

        subInit_HeadPanel()
        subInit_FuncPanel(mblnFkeyUse)
        subSet_MrsPropaty()


        'ASPモードの設定1
        mblnModeASP = False
        Dim ver As System.Diagnostics.FileVersionInfo
        ver = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(ver.ProductVersion.Replace(".", "")) >= 2050 Then
            'バージョン2.5.0以降かつ、動作モードが1であればASP用画面化のフラグを立てる 
            If gobjCommDB.gintSYS_TYPE = 1 Then mblnModeASP = True
        End If


    End Sub

    ''' <summary>
    ''' The first reset uses key init True and paints the form before the slower database load, so
    ''' the form shows before the status message and masters appear.
    ''' </summary>
    Private Sub frmYA0501_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call sub画面初期化(True)
        Call subFkey_Function()
        CntHP.mcntHP_Disp()
        Me.Refresh()

        Call subInitDB()
    End Sub

    ''' <summary>
    ''' Saves the current staff member, staff level and last CSV path into the shared XML settings
    ''' before the common shutdown routine runs.
    ''' </summary>
    Private Sub frmYA0501_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '終了処理
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        ' Format with "0" writes the level as a plain integer string, for example 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()
        ' The connection is closed only when this form opened it itself; a menu-supplied
        ' connection is left to its owner.
        If mblnCalledFromMenu = False Then gobjCommDB.mcnnMate.Close()
    End Sub

#Region " メインルーチン関連処理 "

    Private Sub subInitDB()

        '各情報取得
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' An empty string means success; any message is shown and then the whole application ends.
        Dim strMsg As String = fncInitDB()
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End
        End If

        ' The tens digit chooses the wording (0–2 batch printing, 10–12 printing at execute time),
        ' and the second Select uses the units digit to choose the checkboxes: 0 shows the slip
        ' only, 1 shows both, and 2 shows the receipt only. Any other value leaves the designer's
        ' texts and visibility unchanged.
        Select Case gintPrintMode
            Case 0, 1, 2
                grpPrint.Text = "一括印刷"
                chkPrint.Text = "伝　票 を印刷対象"
                chkReceipt.Text = "領収証を印刷対象"
            Case 10, 11, 12
                grpPrint.Text = "取引実行 と同時に"
                chkPrint.Text = "伝　票 を印刷する"
                chkReceipt.Text = "領収証を印刷する"
        End Select
        Select Case gintPrintMode
            Case 0, 10
                chkPrint.Visible = True
                chkReceipt.Visible = False

            Case 1, 11
                chkPrint.Visible = True
                chkReceipt.Visible = True

            Case 2, 12
                chkPrint.Visible = False
                chkReceipt.Visible = True

        End Select

        ' Fills the store, staff and customer-type combo boxes and the department, supplier,
        ' season and colour tables that later lookups use.
        subMF_Index_Get_Tenpo(cboTenpo)
        subMF_Index_Get_Tanto(cboTanto)
        subMF_Index_Get_Bumon()                 '部門配列取得
        subMF_Index_Get_Kyakusou(cbo客層)
        subMF_Index_Get_Siire()                 '仕入先配列取得
        subMF_Index_Get_その他名(gdtb季節, 3)   '季節
        subMF_Index_Get_その他名(gdtbCOLOR, 8)  'COLOR

        lblPrinter.Text = fncCheckPrinter(mXml画面定義.XmlMyPrinter.Trim)

        subTANTO_Get(False)      '担当者Level取得

        ' The loop ends only once subTANTO_Get leaves a positive number in header slot 8; CLng
        ' throws if that slot holds non-numeric text.
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            subTANTO_Get(False)
        Loop

        CntHP.mcntHP_Disp()

        ' When departments are entered as codes, column 2 gets a 4-digit integer editor (0 to
        ' 9999, no spin keys). The template is fetched, changed and assigned back so the grid
        ' applies it.
        If gblnBumonIsCode = True Then
            '部門がコードの場合には、入力文字幅を細く設定する
            Dim templ1 As GrapeCity.Win.ElTabelle.Template = mrsMEISAI.Template
            Dim numEdt As New GrapeCity.Win.ElTabelle.Editors.NumberEditor
            With numEdt
                .SpinOnKeys = False
                .Format = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###0", "", "", "", "", "0", "0")
                .DisplayFormat = New GrapeCity.Win.ElTabelle.Editors.NumberFormat("###0", "", "", "", "", "0", "0")
                .MaxValue = 9999
                .MinValue = 0
            End With
            templ1.Cells(2, 0).Editor = numEdt
            mrsMEISAI.Template = templ1

            With mrsMEISAI
                .ColumnHeaders.Item(2, 0).Caption = "部門コード*"
                .ColumnHeaders.Item(0, 1).Caption = "商品／部門 名称"
            End With
        End If

        ' The second reset uses key init False, which re-enables the inputs, sets the normal
        ' function-key map and clears the detail grid.
        Call sub画面初期化(False)

        pnlKey.Enabled = True

        '起動パラメータのチェック
        If gintIni処理店舗 <> 99999 Then
            txtTenpo.Text = gintIni処理店舗.ToString
            txtTenpo.Enabled = False
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            cboTenpo.Enabled = False
        End If

        cboKUBUN.Focus()
        mblnChk_Cancel = False
    End Sub

    Private Sub subFkey_Function()
        Dim int番号 As Integer
        For int番号 = 1 To 24
            CntFP.mcntFPintF_FUNC(int番号) = mblnFkeyUse(int番号)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    ''' <summary>
    ''' mblnChk_Cancel is True for the whole reset and cleared at the end. The totals always return
    ''' to "0", but the inputs, function keys, grid and detail arrays are reset only when blnKeyInit
    ''' is False.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)
        mblnChk_Cancel = True
        subInit_KeyControl(blnKeyInit)

        With Me
            .lblTkosu.Text = "0"
            .lblTURkei.Text = "0"
            .lblTtax.Text = "0"
            .lblTotal.Text = "0"
            .lblTNebiki.Text = "0"
            .txt小計値引.Text = "0"
        End With

        Call sub処理区分画面設定(genmMode)

        If blnKeyInit = False Then
            With Me
                ' The store inputs are re-enabled only when no fixed store was given at startup,
                ' so a locked store stays locked across resets.
                If gintIni処理店舗 = 99999 And .txtTenpo.Enabled = False Then
                    .txtTenpo.Enabled = True
                    .cboTenpo.Enabled = True
                End If
                If .cboKUBUN.Enabled = False Then .cboKUBUN.Enabled = True
                If .txt顧客.Enabled = False Then .txt顧客.Enabled = True
                If .txtDDate.Enabled = False Then .txtDDate.Enabled = True
                If .txtDenp.Enabled = False Then .txtDenp.Enabled = True
                If .txt小計値引.Enabled = True Then .txt小計値引.Enabled = False

            End With

            mblnFkeyUse(1) = True       '・売上入力_F1:終了(X)
            mblnFkeyUse(3) = True       '・売上入力_F3:画面クリア
            mblnFkeyUse(6) = True       '・売上入力_F6:新規
            mblnFkeyUse(7) = True       '・売上入力_F7:訂正(C)
            mblnFkeyUse(8) = True       '・売上入力_F8:削除(D)
            mblnFkeyUse(9) = True       '・売上入力_F9:印刷
            ' Slip search (F11) is useful only for edit or delete, so it is disabled in new-entry
            ' mode.
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(11) = False     '・売上入力_F11:伝票検索
            Else
                mblnFkeyUse(11) = True     '・売上入力_F11:伝票検索
            End If
            ' Execute (F12) and checkout (F5) always start disabled after a reset.
            mblnFkeyUse(12) = False     '・売上入力_F12:実行
            mblnFkeyUse(13) = True      '・売上入力_F13:取消
            mblnFkeyUse(17) = Not mblnModeASP     '・売上入力_F17:設定
            mblnFkeyUse(5) = False    '・売上入力_F5:会計
            mblnFkeyUse(19) = True    '・売上入力_F19:商品売上履歴
            mblnFkeyUse(20) = True    '・売上入力_F20:顧客売上履歴

            Call subFkey_Function()

            ' The grid is cleared only when it has rows, and its row count is then forced to zero.
            If mrsMEISAI.MaxMRows > 0 Then
                mrsMEISAI.Clear()
                mrsMEISAI.MaxMRows = 0
            End If

            ' ReDim without Preserve discards the old contents and leaves six empty elements,
            ' indices 0 to 5.
            ReDim gudtMeisai(5)
            ReDim gdec割引率Old(5)
        End If
        gint小計値引区分 = 0
        mblnChk_Cancel = False
        glngMrsJAN = 0

    End Sub

    ''' <summary>
    ''' Holding Shift switches the panel to display 2 and KeyUp restores display 1. Up moves focus
    ''' back and Down moves it forward, except inside the grid, the category combo and, for Down,
    ''' the slip-number box.
    ''' </summary>
    Private Sub frmYA0501_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        With e
            Select Case .KeyCode
                Case Keys.ShiftKey
                    CntFP.cntsubFP_Disp(2)
                Case Keys.F1 To Keys.F24
                    ' Keys.F1 to Keys.F24 are consecutive values, so the subtraction gives the key
                    ' number; for example, F5 gives 5.
                    CntFP.cntFkey_Down_Chk(.KeyCode - Keys.F1 + 1)
                Case Keys.Up    'キーリピート
                    If Not Me.ActiveControl Is mrsMEISAI And Not Me.ActiveControl Is cboKUBUN Then
                        mblnFlgUpKey = True
                        Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                    End If
                    ' mblnFlgUpKey is True only while SelectNextControl runs, so focus handlers
                    ' can tell that an Up-key move is in progress.
                    mblnFlgUpKey = False
                Case Keys.Down
                    If Not Me.ActiveControl Is mrsMEISAI And Not Me.ActiveControl Is cboKUBUN And Not Me.ActiveControl Is txtDenp Then
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                    End If
            End Select
        End With
    End Sub

    Private Sub frmYA0501_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        With e
            If .KeyCode = Keys.ShiftKey Then CntFP.cntsubFP_Disp(1)
        End With
    End Sub

    ''' <summary>
    ''' e False clears the cancel flag and restores the NnsTextBox exit check. e True for keys 1, 3
    ''' and 13 (end, clear, cancel) turns that check off and sets mblnChk_Cancel.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            If intI = 1 Or intI = 3 Or intI = 13 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e

            Case 1      '終了(X)
                Me.Close()
            Case 3      '画面クリア
                Call sub画面初期化(False)

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                subSetFocus_KeyControl()
            Case 5      '会計
                Dim frmW As New frmYA0501_会計
                With frmW
                    ' The labels hold comma-grouped text, so commas are removed before CDec; for
                    ' example "12,345" becomes 12345. An empty label makes CDec throw.
                    .mdec売価計 = CDec(Replace(Me.lblTURkei.Text, ",", ""))
                    .mdec消費税 = CDec(Replace(Me.lblTtax.Text, ",", ""))
                    .mdec伝票合計 = CDec(Replace(Me.lblTotal.Text, ",", ""))
                    .mdec小計値引 = CDec(Replace(Me.txt小計値引.Text, ",", ""))
                End With
                frmW.ShowDialog()
                Me.Refresh()

                ' Yes accepts the checkout, and the returned totals are written back with
                ' "#,###,##0"; for example 1234567 shows as "1,234,567" and 0 as "0".
                If frmW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    lblTotal.Text = Format(frmW.mdec伝票合計, "#,###,##0")

                    txt小計値引.Text = Format(frmW.mdec小計値引, "#,###,##0")
                    Call subAdd売上合計_区分0(CDec(txt小計値引.Text), False)
                    Dim intC As Integer
                    ' The staff, customer type and sale time from element 1 are copied to every
                    ' later element, so all total records agree; element 0 is untouched.
                    For intC = 2 To gudtGoukei.Length - 1
                        gudtGoukei(intC).lngTANTO = gudtGoukei(1).lngTANTO
                        gudtGoukei(intC).intKYKSO = gudtGoukei(1).intKYKSO
                        gudtGoukei(intC).intUTIME = gudtGoukei(1).intUTIME
                    Next
                    Me.Refresh()

                    ' The screen is reset only when the database write succeeds; on failure the
                    ' entered slip stays on screen.
                    If fncDbWrite(genmMode) Then        'DB書き込み

                        If genmMode = 処理Mode.新規 Then    '新規は伝票番号クリア
                            txtDenp.Text = ""
                            txtDenp.Refresh()
                        End If

                        Call sub画面初期化(False)
                        ' Set after the reset, because the reset clears the guide message.
                        gblnFlgGuidMsg残す = True   '初期化処理でメッセージをクリアしてしまうため
                        subSetFocus_KeyControl()
                    End If


                End If

                frmW = Nothing
            Case 6      '新規
                genmMode = 処理Mode.新規
                sub処理区分画面設定(genmMode)
                txtDenp.Text = ""

                mblnFkeyUse(11) = False
                mblnFkeyUse(5) = False
                subFkey_Function()

                subSetFocus_KeyControl()
            Case 7      '訂正
                Dim frmW As FrmPassWard.frmPassW = Nothing
                ' A password dialog is shown only when the setting is positive. OrElse skips
                ' reading frmW when the setting is 0, because frmW is Nothing in that case.
                If gintIni伝票変更Pass > 0 Then
                    frmW = New FrmPassWard.frmPassW
                    frmW.ShowDialog()
                End If
                If gintIni伝票変更Pass = 0 OrElse frmW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.変更
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(11) = True      'F11:検索
                    mblnFkeyUse(5) = False    '会計
                    subFkey_Function()
                    subSetFocus_KeyControl()
                End If
            Case 8      '削除
                Dim frmW As FrmPassWard.frmPassW = Nothing
                If gintIni伝票変更Pass > 0 Then
                    frmW = New FrmPassWard.frmPassW
                    frmW.ShowDialog()
                End If
                If gintIni伝票変更Pass = 0 OrElse frmW.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.削除
                    sub処理区分画面設定(genmMode)
                    mblnFkeyUse(11) = True      'F11:検索
                    mblnFkeyUse(5) = False    '会計
                    subFkey_Function()
                    subSetFocus_KeyControl()
                End If
            Case 9      '印刷
                ' Dates are held as yyyyMMdd integers; the formatted string is converted when
                ' assigned, giving a one-month window that ends today.
                Dim dtmKEY As Integer
                Dim kubun As Integer = (cboKUBUN.SelectedIndex) + 1

                Dim dtm発行開始日 As Integer
                dtmKEY = Format(Today, "yyyyMMdd")
                dtm発行開始日 = Format(Today.AddMonths(-1), "yyyyMMdd")

                Dim stSQL As String
                ' New mode prints the pending slips in that window. Other modes print only the
                ' displayed slip and set dtmKEY to 0, which skips the printed-flag update.
                If genmMode = 処理Mode.新規 Then
                    '印刷
                    stSQL = fncMakePrintSQL(dtm発行開始日, dtmKEY)
                Else
                    If mrsMEISAI.MaxMRows < 1 Then
                        Dim strMsg As String = "印刷する伝票データを検索、選択し、 表示してから行います。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    dtmKEY = 0
                    stSQL = fncMakeNowSQL(kubun)
                End If

                ' And does not short-circuit, so fncPrint always runs; the flag is updated only
                ' when printing succeeds and dtmKEY is positive.
                If fncPrint(stSQL) And dtmKEY > 0 Then
                    '印刷済フラグの更新処理
                    fncUpdatePrintFlg(dtm発行開始日, dtmKEY)
                End If
                Me.Cursor = Cursors.Default
                With CntFP
                    .mcntFPintPbar(0) = 0
                    .cntsubFP_Disp(6)
                    .mcntFPstrMsg = ""
                    .cntsubFP_Disp(5)
                End With

                subSetFocus_KeyControl()

            Case 11     '検索 
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    If fnc検索_FrmDENP_GET() Then
                        If fncGet_1伝票() Then
                            sub表示_1伝票()
                        End If
                    End If
                End If

            Case 12     '実行
                ' The early exit and the reset at the end bracket the execute processing.
                If Me.mblnDoubleAction = True Then Exit Sub

                ' On success the screen is reset and the slip number cleared in new mode, so the
                ' next slip starts empty.
                If fnc実行処理(genmMode) Then
                    Call sub画面初期化(False)

                    gblnFlgGuidMsg残す = True   '初期化処理でメッセージをクリアしてしまうため
                    subSetFocus_KeyControl()


                    If genmMode = 処理Mode.新規 Then    '新規は伝票番号クリア
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If
                End If
                mblnDoubleAction = False

            Case 13     '取消
                mblnChk_Cancel = False
                ' Clears the cancel flag before calling the master search with -14 and Nothing.
                fnc検索ByMasterGet(-14, Nothing)

                CntFP.cntsubFP_Disp(1)

                subSetFocus_KeyControl()
            Case 15     '伝票印刷対象外に
                ' Asks first with No as the default button. On Yes, every slip flagged for
                ' printing in the last twelve months up to today is marked as not to print, and
                ' the status line reports the result.
                Dim strMsg As String = "伝票印刷対象となっているデータを" & vbCrLf & "　　印刷対象外に変更します。よろしいですか？"
                Dim dlgResult As DialogResult = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If dlgResult = Windows.Forms.DialogResult.Yes Then
                    Dim dtmKEY As Integer
                    Dim dtm発行開始日 As Integer
                    dtmKEY = Format(Today, "yyyyMMdd")
                    dtm発行開始日 = Format(Today.AddMonths(-12), "yyyyMMdd")

                    If fncUpdatePrintFlg(dtm発行開始日, dtmKEY) Then
                        CntFP.mcntFPstrMsg = " 伝票印刷対象データを対象外に変更しました"
                    Else
                        CntFP.mcntFPstrMsg = " 印刷済フラグの更新処理に失敗しました"
                    End If
                    CntFP.cntsubFP_Disp(5)
                    CntFP.Refresh()
                End If
                CntFP.cntsubFP_Disp(1)
            Case 17     '設定
                Dim frm設定 As New frmYA0501_設定
                frm設定.ShowDialog()
                ' Yes saves the edited item layout, reloads the definition, rebuilds the screen
                ' items and does a full reset with key init True.
                If frm設定.DialogResult = Windows.Forms.DialogResult.Yes Then
                    subSaveMyXML()

                    subXml_画面定義_Read()
                    subXml_to_項目Data()

                    Call sub画面項目セット処理()
                    Call sub画面初期化(True)
                    subSetFocus_KeyControl()
                End If

                frm設定 = Nothing
                CntFP.cntsubFP_Disp(1)

            Case 19 '商品売上履歴
                Call Sub商品売上履歴()
                CntFP.cntsubFP_Disp(1)

            Case 20 '顧客売上履歴
                Call sub顧客売上履歴()
                CntFP.cntsubFP_Disp(1)
        End Select

    End Sub
    ''' <summary>
    ''' Turns gudt項目Data entries 1 to 10 into single lines on the matching fields of mXml画面定義, then
    ''' serializes the whole object to the file in the application folder. The file is overwritten,
    ''' not appended, and uses the system default encoding.
    ''' </summary>
    Private Sub subSaveMyXML()
        Dim output As StreamWriter
        Dim serializer As System.Xml.Serialization.XmlSerializer

        Dim strFILE_NAME As String = gstrAPL_PATH & C_FILE_MyXML

        '保存
        output = New StreamWriter(strFILE_NAME, False, System.Text.Encoding.Default)
        serializer = New System.Xml.Serialization.XmlSerializer(GetType(XmlData))
        With mXml画面定義
            .Xml区分 = fncMake1Line(gudt項目Data(1))
            .Xml納品書印刷 = fncMake1Line(gudt項目Data(2))
            .Xml店舗 = fncMake1Line(gudt項目Data(3))
            .Xml顧客 = fncMake1Line(gudt項目Data(4))
            .Xml客層 = fncMake1Line(gudt項目Data(5))
            .Xml担当者 = fncMake1Line(gudt項目Data(6))
            .Xml備考 = fncMake1Line(gudt項目Data(7))
            .Xmlレジ番号 = fncMake1Line(gudt項目Data(8))
            .Xml売上日付 = fncMake1Line(gudt項目Data(9))
            .Xml伝票番号 = fncMake1Line(gudt項目Data(10))
        End With
        serializer.Serialize(output, mXml画面定義)
        output.Close()

    End Sub

#End Region

End Class
