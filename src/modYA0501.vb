'************************************************************************************************
'*　モジュール名    ：modYA0501
'*　機能          　 ：売上伝票入力 共通定義・共通関数
'************************************************************************************************
Public Module modYA0501

#Region "定義"

    Public Enum 処理Mode
        新規 = 0
        変更 = 1
        削除 = 2
    End Enum
    ''' <summary>
    ''' Current processing mode; it starts as 新規.
    ''' </summary>
    Public genmMode As 処理Mode = 処理Mode.新規

    ''' <summary>画面項目定義(Xmlの1行)</summary>
    Public Structure 項目
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure
    ''' <summary>
    ''' Eleven elements, 0 to 10. Items 1 to 10 are edited in the settings grid, and element 0 is
    ''' carried through that form unchanged.
    ''' </summary>
    Public gudt項目Data(10) As 項目

    ''' <summary>取引(入金)1行</summary>
    Public Structure T_取引行
        ''' <summary>
        ''' subAdd売上合計 stores these three values in DecDATA1, DecDATA2 and DecDATA3 of a total
        ''' record.
        ''' </summary>
        Public dec取引金額 As Decimal
        Public intCredit区分 As Integer
        Public intCredit回数 As Integer
    End Structure

    Public gudtMeisai() As clsURTZ.ClsURTZ.Data_M
    ''' <summary>
    ''' Index 1 is the slip total record. subAdd売上合計 appends payment records from index 2 onward.
    ''' </summary>
    Public gudtGoukei() As clsURTZ.ClsURTZ.Data_T
    Public gdec割引率Old() As Decimal

    '処理区分の色
    Public gcolB新規 As Color = Color.FromArgb(220, 235, 255)
    ''' <summary>
    ''' Names with B are background colours and names with F are foreground colours: one pair per
    ''' mode, plus pairs for accounting and printing.
    ''' </summary>
    Public gcolF新規 As Color = Color.Blue
    Public gcolB変更 As Color = Color.FromArgb(255, 250, 205)
    Public gcolF変更 As Color = Color.DarkGoldenrod
    Public gcolB削除 As Color = Color.FromArgb(255, 228, 225)
    Public gcolF削除 As Color = Color.Red
    Public gcolB会計 As Color = Color.FromArgb(200, 255, 200)
    Public gcolF会計 As Color = Color.DarkGreen
    Public gcolB印字 As Color = Color.FromArgb(224, 255, 255)
    Public gcolF印字 As Color = Color.DarkBlue

    Public Const gstr新規処理 As String = "新規"
    Public Const gstr変更処理 As String = "訂正"
    Public Const gstr削除処理 As String = "削除"
    Public Const gstrFunc12Nm As String = "実行"

    Public Const gstrMsg担当者未登録 As String = "担当者 未登録"
    Public Const gstrMsg部門扱い As String = "部門扱い"
    Public Const gstrMsg商品未登録 As String = "商品 未登録"
    Public Const gstrMsg部門未登録 As String = "部門 未登録"

    '共通オブジェクト
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjURTZ As clsURTZ.ClsURTZ
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjKmf As clsKMF.mclsKMF
    Public gobjSETMF As clsSETMF.mclsSETMF
    Public gobjSName As clsSNAME.mclsSNAME
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjSystem As clsSYSTM.mclsSYSTM
    Public gobj共通JAN As cls共通.mClsＪＡＮ管理
    Public gobjPassWord As FrmPassWard.frmPassWord
    Public gFrmMs_Get As frmMs_Get.frmMs_Get
    Public gFrmSyohn_Get As frmSyohn_Get.frmSyohn_Get
    Public mobjDENP_Get As frmDENP_Get.frmDENP_Get
    Public mFrmMCalender As frmMCalender.frmMCalender

    '起動時の設定値
    Public gstrPGMID As String = "YA0501"
    Public gstrAPL_PATH As String = ""
    Public gstrName As String = ""
    Public gstrVER As String = ""
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public gintIni処理店舗 As Integer = 99999
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gstrIniCSV_WRITE_PATHLast As String = ""
    Public gintIni伝票変更Pass As Integer
    Public gblnIni実行chk As Boolean
    Public gintPrintMode As Integer
    Public gintSyohnTenpoLock As Integer
    Public gintKYAKU_Lable_CD As Integer
    'システムマスタの制御値
    Public gblnBumonIsCode As Boolean
    Public gintMaxGYO As Integer = 99
    ''' <summary>
    ''' These are defaults until fncInitDB copies the system-master values. gintFunc12 becomes the
    ''' DKUBN of cash payment records.
    ''' </summary>
    Public gintFunc12 As Integer = 1
    Public gint端数処理 As Integer
    Public gint値引端数処理 As Integer
    Public gintRound売価 As Integer
    Public gintRound原価 As Integer
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean
    Public gblnPrintMemo As Boolean
    ''' <summary>
    ''' Set only in fncInitDB. Until then it is 0, and the tax functions add or remove nothing.
    ''' </summary>
    Private mdec消費税率 As Decimal
    Private mblnSYSTM As Boolean                    'システムマスタを読めたか(fncStartMain)

    Public gintReadMax As Integer
    Public gint小計値引区分 As Integer
    Public glngMrsJAN As Long
    Public gblnFlgGuidMsg残す As Boolean
    Public gdtbPrint As DataTable

#End Region

#Region "起動・初期処理"

    ''' <summary>設定の読込み、DB接続、共通オブジェクトの作成。Falseでプログラム終了。</summary>
    Public Function fncStartMain() As Boolean
        ' A trailing slash of either kind is removed.
        gstrAPL_PATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        ' gobjCommDB must already exist and hold an open connection before this is called;
        ' otherwise startup reports failure.
        If gobjCommDB.mcnnMate Is Nothing OrElse gobjCommDB.mcnnMate.State <> ConnectionState.Open Then
            MessageBox.Show("データベースに接続できません。" & vbCrLf & "プログラムを終了します", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Try
            With gobjCommDB.Xml初期設定
                ' Val yields 0 for blank or non-numeric text, so a missing setting becomes 0. This
                ' includes 処理店舗, despite its 99999 field default.
                gintIni会社 = CInt(Val(.Xml会社))
                gintIni店舗 = CInt(Val(.Xml店舗))
                gintIni端末 = CInt(Val(.Xml端末))
                gintIni処理店舗 = CInt(Val(.Xml処理店舗))
                glngIni担当者 = CLng(Val(.Xml担当者))
                gintIni担当Level = CInt(Val(.Xml担当Level))
                gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
                gintIni伝票変更Pass = CInt(Val(.Xml伝票変更Pass))
                gblnIni実行chk = (Val(.Xml実行chk) <> 0)
                gintPrintMode = CInt(Val(.XmlPrintMode))
                gintSyohnTenpoLock = CInt(Val(.XmlSyohnTenpoLock))
                gintKYAKU_Lable_CD = CInt(Val(.XmlKYAKU_Lable_CD))
            End With
            gobjCommDB.mstrPGMID = gstrPGMID

            ' Each data object is built on the same gobjCommDB connection.
            gobjURTZ = New clsURTZ.ClsURTZ(gobjCommDB)
            gobjSYOHN = New clsSYOHN.mclsSYOHN(gobjCommDB)
            gobjBumon = New clsBUMON.mclsBUMON(gobjCommDB)
            gobjKmf = New clsKMF.mclsKMF(gobjCommDB)
            gobjSETMF = New clsSETMF.mclsSETMF(gobjCommDB)
            gobjSName = New clsSNAME.mclsSNAME(gobjCommDB)
            gobjTanto = New clsTANTO.mclsTANTO(gobjCommDB)
            gobjSystem = New clsSYSTM.mclsSYSTM(gobjCommDB)
            gobj共通JAN = New cls共通.mClsＪＡＮ管理(gobjCommDB)
            gobjPassWord = New FrmPassWard.frmPassWord
            gFrmMs_Get = New frmMs_Get.frmMs_Get(gobjCommDB)
            gFrmSyohn_Get = New frmSyohn_Get.frmSyohn_Get(gobjCommDB)
            mobjDENP_Get = New frmDENP_Get.frmDENP_Get
            mFrmMCalender = New frmMCalender.frmMCalender

            ' The system master is read here because fncInitDB only copies from mudtSYSTM(0) and
            ' checks this flag first.
            mblnSYSTM = gobjSystem.fncSYSTM_get(gintIni会社)
            If mblnSYSTM Then gstrName = gobjSystem.mudtSYSTM(0).mstrNM
        Catch ex As Exception
            ' An exception from reading the settings or building the objects ends startup and
            ' shows its message.
            MessageBox.Show("起動処理に失敗しました。" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>システムマスタ(fncStartMainで読込み済み)の制御値を取得する。""で正常、それ以外は終了メッセージ。</summary>
    Public Function fncInitDB() As String
        ' Call this after fncStartMain. The caller shows any non-empty return and ends.
        If Not mblnSYSTM Then
            Return "システムマスタが登録されていません。" & vbCrLf & "プログラムを終了します"
        End If
        With gobjSystem.mudtSYSTM(0)
            mdec消費税率 = .mdecTAXRITU
            gint端数処理 = .mintHASU
            gint値引端数処理 = .mintNHASU
            gintRound売価 = .mintRNDURI
            gintRound原価 = .mintRNDGEN
            ' Flags that the master stores as integers are True only for the value 1.
            gblnBumonIsCode = (.mintBUMONCD = 1)
            gintMaxGYO = .mintMAXGYO
            gintFunc12 = .mintFUNC12
            gblnColorNameType = (.mintCOLORNM = 1)
            gblnSizeNameType = (.mintSIZENM = 1)
            gint小計値引区分 = .mintSKEINEBIKI
            gblnPrintMemo = (.mintPRINTMEMO = 1)
        End With
        Return ""
    End Function

    ''' <summary>指定のプリンタがあればその名前、なければ既定のプリンタ名</summary>
    Public Function fncCheckPrinter(ByVal strPrinter As String) As String
        ' Names are compared exactly. With no match, a new PrinterSettings supplies the default
        ' printer's name.
        For Each strName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If strName = strPrinter Then Return strName
        Next
        Return New System.Drawing.Printing.PrinterSettings().PrinterName
    End Function

#End Region

#Region "計算・変換"

    ''' <summary>端数処理 intMode 0:切捨て 1:四捨五入 2:切上げ (intKeta は小数桁)</summary>
    Public Function fncRound(ByVal decValue As Decimal, ByVal intKeta As Integer, ByVal intMode As Integer) As Decimal
        ' Scale factor for the decimal places, e.g. 10 for intKeta 1.
        Dim decBase As Decimal = CDec(10 ^ intKeta)
        Select Case intMode
            Case 1
                ' Halves go away from zero, so 2.5 gives 3 and -2.5 gives -3.
                Return Math.Round(decValue, intKeta, MidpointRounding.AwayFromZero)
            Case 2
                ' Rounds the magnitude up and restores the sign, so 2.1 gives 3 and -2.1 gives -3.
                ' With intKeta 1, 1.23 gives ceiling(12.3)/10 = 1.3.
                Return Math.Sign(decValue) * Math.Ceiling(Math.Abs(decValue) * decBase) / decBase
            Case Else
                ' Any other mode truncates toward zero, so 2.9 gives 2 and -2.9 gives -2.
                Return Math.Truncate(decValue * decBase) / decBase
        End Select
    End Function

    ''' <summary>税抜額から税込額(消費税率はシステムマスタ)</summary>
    Public Function fncGet税込額(ByVal decKIN As Decimal, ByVal intMode As Integer, ByVal intBUMON As Integer) As Decimal
        ' Tax is rounded to whole units on its own and then added. At rate 10, 999 gives tax 99.9,
        ' which is 99 under mode 0, for a result of 1098.
        Return decKIN + fncRound(decKIN * mdec消費税率 / 100, 0, intMode)
    End Function

    ''' <summary>税込額から税抜額(消費税率はシステムマスタ)</summary>
    Public Function fncGet税抜額(ByVal decKINS As Decimal, ByVal intMode As Integer, ByVal intBUMON As Integer) As Decimal
        ' Removes the tax contained in a tax-inclusive amount. At rate 10, 1100 × 10 / 110 = 100,
        ' giving 1000.
        Return decKINS - fncRound(decKINS * mdec消費税率 / (100 + mdec消費税率), 0, intMode)
    End Function

    ''' <summary>文字列の数値("2026/12/15","1,234"も可)。数値でなければ0。</summary>
    Public Function fncCheck_CInt(ByVal objValue As Object) As Integer
        ' Values outside the Integer range make CInt raise OverflowException.
        Return CInt(fncCheck_CLng(objValue))
    End Function

    Public Function fncCheck_CLng(ByVal objValue As Object) As Long
        ' Concatenating "" turns Nothing into an empty string. Slashes and commas are removed, so
        ' "1,234.9" becomes 1234.9.
        Dim strValue As String = Replace(Replace(Trim(CStr(objValue & "")), "/", ""), ",", "")
        If strValue = "" OrElse Not IsNumeric(strValue) Then Return 0
        ' Fix truncates toward zero, so 1234.9 gives 1234 and -1.5 gives -1. Blank or non-numeric
        ' text has already returned 0.
        Return CLng(Fix(CDec(strValue)))
    End Function

    ''' <summary>Shift_JISでlngLenバイトまでに切り詰める</summary>
    Public Function fncTrimByteSize(ByVal strValue As String, ByVal lngLen As Long) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
        Dim strWork As String = strValue & ""
        ' Drops one character at a time from the end until the Shift_JIS byte count fits.
        ' Full-width characters count as two bytes, so "あいう" with a limit of 5 becomes "あい".
        Do While enc.GetByteCount(strWork) > lngLen
            strWork = strWork.Substring(0, strWork.Length - 1)
        Loop
        Return strWork
    End Function

    ''' <summary>JANコードのチェック(8桁・13桁はチェックデジットを検査)</summary>
    Public Function fncCheckJAN_Tool(ByVal strJAN As String, ByRef blnCancel As Boolean) As Boolean
        Dim strCD As String = Trim(strJAN)
        blnCancel = False
        ' IsNumeric also accepts signs and decimal points, so those characters are rejected
        ' separately. Each failure sets blnCancel.
        If strCD = "" OrElse Not IsNumeric(strCD) OrElse strCD.IndexOfAny(New Char() {"."c, "-"c, "+"c}) >= 0 Then
            MessageBox.Show("JANコードが正しくありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            blnCancel = True
            Return False
        End If
        ' Other lengths that pass the checks above are accepted without a check-digit test.
        If strCD.Length = 8 OrElse strCD.Length = 13 Then
            Dim intSum As Integer = 0
            ' Sums every digit except the last. For "4901234567894" the weighted sum is 126.
            For i As Integer = 0 To strCD.Length - 2
                ' 右から数えて偶数桁(チェックデジットを1桁目とする)に3を掛ける
                intSum += CInt(strCD.Substring(i, 1)) * IIf((strCD.Length - 1 - i) Mod 2 = 1, 3, 1)
            Next
            ' Mod binds tighter than subtraction, so this is (10 - 126 Mod 10) Mod 10 = 4, which
            ' matches the last digit. The outer Mod turns 10 into 0 when the sum is a multiple of
            ' 10.
            If (10 - intSum Mod 10) Mod 10 <> CInt(strCD.Substring(strCD.Length - 1)) Then
                MessageBox.Show("JANコードのチェックデジットが正しくありません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                blnCancel = True
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>サイズ名称(その他名 主番号intMAIN、サイズ区分ごとに1000番台)</summary>
    Public Function fncGetSIZE_NM(ByVal intMAIN As Integer, ByVal intSIZENO As Integer, ByVal intSIZEKUBN As Integer) As String
        ' The lookup key is written into the shared gobjSName.mudtSNAME(0) before the fetch. For
        ' example, size class 2 with number 15 gives SUB 2015.
        With gobjSName.mudtSNAME(0)
            .mintKAISYA = gintIni会社
            .mintMAIN = intMAIN
            .mlngSUB = intSIZEKUBN * 1000 + intSIZENO
        End With
        ' AndAlso skips the lookup when intSIZENO is 0 or less, and "" is returned; the key fields
        ' above have still been written.
        If 0 < intSIZENO AndAlso gobjSName.fncその他名_get() Then Return gobjSName.mudtSNAME(0).mstrNM
        Return ""
    End Function

#End Region

#Region "画面部品"

    ''' <summary>カレンダーを開き、選んだ日付を sender のボックスへ入れる</summary>
    Public Sub subShowCalendar(ByVal sender As Object)
        ' sender must be a TextBox.
        Dim txtDate As TextBox = CType(sender, TextBox)
        ' Text that is not a date opens the calendar on today.
        If IsDate(txtDate.Text) Then mFrmMCalender.mdtmDate = CDate(txtDate.Text) Else mFrmMCalender.mdtmDate = Today
        mFrmMCalender.ShowDialog()
        ' The box changes only when the calendar reports a selection.
        If mFrmMCalender.mblnOutFlag Then
            txtDate.Text = Format(mFrmMCalender.mdtmDate, "yyyy/MM/dd")
        End If
    End Sub

    ''' <summary>合計レコード(1)の後に取引(入金)レコードを1件追加する</summary>
    Public Sub subAdd売上合計(ByVal intDKUBN As Integer, ByVal udt取引 As T_取引行)
        ' The new index is the current length. After ReDim gudtGoukei(1), the first payment goes
        ' to index 2 with intGYO 2, and the next one goes to 3.
        Dim intNo As Integer = gudtGoukei.Length
        ReDim Preserve gudtGoukei(intNo)
        With gudtGoukei(intNo)
            .intGYO = intNo
            .intDKUBN = intDKUBN
            ' Staff, customer layer and time are copied from element 1, so the array must already
            ' have that element.
            .lngTANTO = gudtGoukei(1).lngTANTO
            .intKYKSO = gudtGoukei(1).intKYKSO
            .intUTIME = gudtGoukei(1).intUTIME
            .DecDATA1 = udt取引.dec取引金額
            ' The credit kind and count are stored in decimal data fields.
            .DecDATA2 = udt取引.intCredit区分
            .DecDATA3 = udt取引.intCredit回数
            .strMEMO1 = " "
            .strMEMO2 = " "
        End With
    End Sub

#End Region

End Module
