Partial Class frmYA0501
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。   
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmYA0501))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lbl処理区分 = New System.Windows.Forms.Label
        Me.pnlKey = New System.Windows.Forms.Panel
        Me.grpPrint = New System.Windows.Forms.GroupBox
        Me.chkPrint = New System.Windows.Forms.CheckBox
        Me.chkReceipt = New System.Windows.Forms.CheckBox
        Me.cbo客層 = New System.Windows.Forms.ComboBox
        Me.lbl客層NM = New System.Windows.Forms.Label
        Me.txt客層 = New NnsTextBox.NnsTextBox
        Me.lbl客層CD = New System.Windows.Forms.Label
        Me.txtRegi = New NnsTextBox.NnsTextBox
        Me.lblRegi = New System.Windows.Forms.Label
        Me.cboTanto = New System.Windows.Forms.ComboBox
        Me.cbo顧客 = New System.Windows.Forms.ComboBox
        Me.cboTenpo = New System.Windows.Forms.ComboBox
        Me.cboKUBUN = New System.Windows.Forms.ComboBox
        Me.txtTanto = New NnsTextBox.NnsTextBox
        Me.txt顧客 = New NnsTextBox.NnsTextBox
        Me.txtTenpo = New NnsTextBox.NnsTextBox
        Me.lbl区分 = New System.Windows.Forms.Label
        Me.txtDenp = New NnsTextBox.NnsTextBox
        Me.txtDDate = New NnsTextBox.NnsTextBox
        Me.lblDenp = New System.Windows.Forms.Label
        Me.lblDDate = New System.Windows.Forms.Label
        Me.lblBiko = New System.Windows.Forms.Label
        Me.txtBiko = New NnsTextBox.NnsTextBox
        Me.lblTantoNM = New System.Windows.Forms.Label
        Me.lbl顧客NM = New System.Windows.Forms.Label
        Me.lblTenpoNM = New System.Windows.Forms.Label
        Me.lblTantoCD = New System.Windows.Forms.Label
        Me.lbl顧客CCD = New System.Windows.Forms.Label
        Me.lblTenpoCD = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.pnlTAIL = New System.Windows.Forms.Panel
        Me.txt小計値引 = New NnsTextBox.NnsTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblTNebiki = New System.Windows.Forms.Label
        Me.lblTtax = New System.Windows.Forms.Label
        Me.lblTotal = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblTURkei = New System.Windows.Forms.Label
        Me.lblTkosu = New System.Windows.Forms.Label
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.lblPrnTitle = New System.Windows.Forms.Label
        Me.mrsMEISAI = New GrapeCity.Win.ElTabelle.MultiRowSheet
        Me.pnlKey.SuspendLayout()
        Me.grpPrint.SuspendLayout()
        Me.pnlTAIL.SuspendLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 62)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 28)
        Me.lbl処理区分.TabIndex = 0
        Me.lbl処理区分.Text = "処理区分"
        '
        'pnlKey
        '
        Me.pnlKey.BackColor = System.Drawing.SystemColors.Control
        Me.pnlKey.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlKey.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlKey.Controls.Add(Me.grpPrint)
        Me.pnlKey.Controls.Add(Me.cbo客層)
        Me.pnlKey.Controls.Add(Me.lbl客層NM)
        Me.pnlKey.Controls.Add(Me.txt客層)
        Me.pnlKey.Controls.Add(Me.lbl客層CD)
        Me.pnlKey.Controls.Add(Me.txtRegi)
        Me.pnlKey.Controls.Add(Me.lblRegi)
        Me.pnlKey.Controls.Add(Me.cboTanto)
        Me.pnlKey.Controls.Add(Me.cbo顧客)
        Me.pnlKey.Controls.Add(Me.cboTenpo)
        Me.pnlKey.Controls.Add(Me.cboKUBUN)
        Me.pnlKey.Controls.Add(Me.txtTanto)
        Me.pnlKey.Controls.Add(Me.txt顧客)
        Me.pnlKey.Controls.Add(Me.txtTenpo)
        Me.pnlKey.Controls.Add(Me.lbl区分)
        Me.pnlKey.Controls.Add(Me.txtDenp)
        Me.pnlKey.Controls.Add(Me.txtDDate)
        Me.pnlKey.Controls.Add(Me.lblDenp)
        Me.pnlKey.Controls.Add(Me.lblDDate)
        Me.pnlKey.Controls.Add(Me.lblBiko)
        Me.pnlKey.Controls.Add(Me.txtBiko)
        Me.pnlKey.Controls.Add(Me.lblTantoNM)
        Me.pnlKey.Controls.Add(Me.lbl顧客NM)
        Me.pnlKey.Controls.Add(Me.lblTenpoNM)
        Me.pnlKey.Controls.Add(Me.lblTantoCD)
        Me.pnlKey.Controls.Add(Me.lbl顧客CCD)
        Me.pnlKey.Controls.Add(Me.lblTenpoCD)
        Me.pnlKey.Enabled = False
        Me.pnlKey.Location = New System.Drawing.Point(4, 92)
        Me.pnlKey.Name = "pnlKey"
        Me.pnlKey.Size = New System.Drawing.Size(1004, 104)
        Me.pnlKey.TabIndex = 2
        Me.pnlKey.TabStop = True
        '
        'grpPrint
        '
        Me.grpPrint.Controls.Add(Me.chkPrint)
        Me.grpPrint.Controls.Add(Me.chkReceipt)
        Me.grpPrint.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpPrint.Location = New System.Drawing.Point(8, 36)
        Me.grpPrint.Name = "grpPrint"
        Me.grpPrint.Size = New System.Drawing.Size(156, 60)
        Me.grpPrint.TabIndex = 24
        Me.grpPrint.TabStop = False
        Me.grpPrint.Text = "取引実行 と同時に"
        '
        'chkPrint
        '
        Me.chkPrint.AutoSize = True
        Me.chkPrint.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkPrint.Location = New System.Drawing.Point(12, 16)
        Me.chkPrint.Name = "chkPrint"
        Me.chkPrint.Size = New System.Drawing.Size(136, 19)
        Me.chkPrint.TabIndex = 0
        Me.chkPrint.Tag = "2"
        Me.chkPrint.Text = "伝　票 を印刷する"
        Me.chkPrint.UseVisualStyleBackColor = True
        '
        'chkReceipt
        '
        Me.chkReceipt.AutoSize = True
        Me.chkReceipt.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkReceipt.Location = New System.Drawing.Point(12, 36)
        Me.chkReceipt.Name = "chkReceipt"
        Me.chkReceipt.Size = New System.Drawing.Size(136, 19)
        Me.chkReceipt.TabIndex = 1
        Me.chkReceipt.Tag = "2"
        Me.chkReceipt.Text = "領収証を印刷する"
        Me.chkReceipt.UseVisualStyleBackColor = True
        '
        'cbo客層
        '
        Me.cbo客層.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cbo客層.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo客層.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo客層.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo客層.FormattingEnabled = True
        Me.cbo客層.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cbo客層.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cbo客層.Location = New System.Drawing.Point(352, 52)
        Me.cbo客層.MaxDropDownItems = 10
        Me.cbo客層.Name = "cbo客層"
        Me.cbo客層.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbo客層.Size = New System.Drawing.Size(20, 21)
        Me.cbo客層.TabIndex = 12
        Me.cbo客層.TabStop = False
        Me.cbo客層.Tag = "1"
        '
        'lbl客層NM
        '
        Me.lbl客層NM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl客層NM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl客層NM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl客層NM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl客層NM.Location = New System.Drawing.Point(372, 52)
        Me.lbl客層NM.Name = "lbl客層NM"
        Me.lbl客層NM.Size = New System.Drawing.Size(184, 21)
        Me.lbl客層NM.TabIndex = 17
        Me.lbl客層NM.Text = "12345678901234567890"
        Me.lbl客層NM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt客層
        '
        Me.txt客層.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt客層.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt客層.Location = New System.Drawing.Point(280, 52)
        Me.txt客層.MaxLength = 2
        Me.txt客層.Name = "txt客層"
        Me.txt客層.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt客層.NnsDecimal = 0
        Me.txt客層.NnsDefault = "0"
        Me.txt客層.NnsErrValue = False
        Me.txt客層.NnsExitCheck = True
        Me.txt客層.NnsFormat = ""
        Me.txt客層.NnsMaxByte = 32767
        Me.txt客層.NnsMaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txt客層.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt客層.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txt客層.NnsMsg = "入力の値が正しくありません"
        Me.txt客層.NnsNextFocus = True
        Me.txt客層.NnsOnlyChar = ""
        Me.txt客層.NnsSelAll = True
        Me.txt客層.Nnsﾏｲﾅｽ = False
        Me.txt客層.Size = New System.Drawing.Size(72, 22)
        Me.txt客層.TabIndex = 4
        Me.txt客層.Tag = "5"
        Me.txt客層.Text = "12"
        Me.txt客層.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl客層CD
        '
        Me.lbl客層CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl客層CD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl客層CD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl客層CD.Location = New System.Drawing.Point(168, 52)
        Me.lbl客層CD.Name = "lbl客層CD"
        Me.lbl客層CD.Size = New System.Drawing.Size(112, 22)
        Me.lbl客層CD.TabIndex = 23
        Me.lbl客層CD.Text = "客層ｺｰﾄﾞ*:"
        Me.lbl客層CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRegi
        '
        Me.txtRegi.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRegi.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtRegi.Location = New System.Drawing.Point(896, 28)
        Me.txtRegi.MaxLength = 4
        Me.txtRegi.Name = "txtRegi"
        Me.txtRegi.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtRegi.NnsDecimal = 0
        Me.txtRegi.NnsDefault = ""
        Me.txtRegi.NnsErrValue = False
        Me.txtRegi.NnsExitCheck = True
        Me.txtRegi.NnsFormat = ""
        Me.txtRegi.NnsMaxByte = 32767
        Me.txtRegi.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtRegi.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtRegi.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txtRegi.NnsMsg = "レジ番号は ０ ～ ９９９９ です"
        Me.txtRegi.NnsNextFocus = True
        Me.txtRegi.NnsOnlyChar = ""
        Me.txtRegi.NnsSelAll = True
        Me.txtRegi.Nnsﾏｲﾅｽ = False
        Me.txtRegi.Size = New System.Drawing.Size(100, 22)
        Me.txtRegi.TabIndex = 7
        Me.txtRegi.Tag = "8"
        Me.txtRegi.Text = "1234"
        Me.txtRegi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRegi
        '
        Me.lblRegi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRegi.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRegi.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblRegi.Location = New System.Drawing.Point(792, 28)
        Me.lblRegi.Name = "lblRegi"
        Me.lblRegi.Size = New System.Drawing.Size(104, 22)
        Me.lblRegi.TabIndex = 20
        Me.lblRegi.Text = "レジ番号:"
        Me.lblRegi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTanto
        '
        Me.cboTanto.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTanto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTanto.FormattingEnabled = True
        Me.cboTanto.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanto.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTanto.Location = New System.Drawing.Point(352, 76)
        Me.cboTanto.MaxDropDownItems = 10
        Me.cboTanto.Name = "cboTanto"
        Me.cboTanto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTanto.Size = New System.Drawing.Size(20, 21)
        Me.cboTanto.TabIndex = 13
        Me.cboTanto.TabStop = False
        Me.cboTanto.Tag = "1"
        '
        'cbo顧客
        '
        Me.cbo顧客.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cbo顧客.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo顧客.Enabled = False
        Me.cbo顧客.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cbo顧客.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbo顧客.FormattingEnabled = True
        Me.cbo顧客.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cbo顧客.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cbo顧客.Location = New System.Drawing.Point(588, 56)
        Me.cbo顧客.MaxDropDownItems = 10
        Me.cbo顧客.Name = "cbo顧客"
        Me.cbo顧客.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbo顧客.Size = New System.Drawing.Size(20, 21)
        Me.cbo顧客.TabIndex = 11
        Me.cbo顧客.TabStop = False
        Me.cbo顧客.Tag = "1"
        Me.cbo顧客.Visible = False
        '
        'cboTenpo
        '
        Me.cboTenpo.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboTenpo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTenpo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboTenpo.FormattingEnabled = True
        Me.cboTenpo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTenpo.Items.AddRange(New Object() {" 01 仕入", " 02 返品", " 03 値引", " 04 現金仕入", " 05 現金返品"})
        Me.cboTenpo.Location = New System.Drawing.Point(352, 4)
        Me.cboTenpo.MaxDropDownItems = 10
        Me.cboTenpo.Name = "cboTenpo"
        Me.cboTenpo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTenpo.Size = New System.Drawing.Size(20, 21)
        Me.cboTenpo.TabIndex = 10
        Me.cboTenpo.TabStop = False
        Me.cboTenpo.Tag = "1"
        '
        'cboKUBUN
        '
        Me.cboKUBUN.AutoCompleteCustomSource.AddRange(New String() {"01(仕入)", "02(返品)", "03(値引)", "04(現金仕入)", "05(現金返品)"})
        Me.cboKUBUN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKUBUN.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboKUBUN.FormattingEnabled = True
        Me.cboKUBUN.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKUBUN.Items.AddRange(New Object() {" 01 売上", " 02 返品"})
        Me.cboKUBUN.Location = New System.Drawing.Point(56, 4)
        Me.cboKUBUN.Name = "cboKUBUN"
        Me.cboKUBUN.Size = New System.Drawing.Size(104, 23)
        Me.cboKUBUN.TabIndex = 0
        Me.cboKUBUN.Tag = "1"
        '
        'txtTanto
        '
        Me.txtTanto.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTanto.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanto.Location = New System.Drawing.Point(280, 76)
        Me.txtTanto.MaxLength = 5
        Me.txtTanto.Name = "txtTanto"
        Me.txtTanto.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtTanto.NnsDecimal = 0
        Me.txtTanto.NnsDefault = "0"
        Me.txtTanto.NnsErrValue = False
        Me.txtTanto.NnsExitCheck = True
        Me.txtTanto.NnsFormat = ""
        Me.txtTanto.NnsMaxByte = 32767
        Me.txtTanto.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTanto.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTanto.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txtTanto.NnsMsg = "入力の値が正しくありません"
        Me.txtTanto.NnsNextFocus = True
        Me.txtTanto.NnsOnlyChar = ""
        Me.txtTanto.NnsSelAll = True
        Me.txtTanto.Nnsﾏｲﾅｽ = False
        Me.txtTanto.Size = New System.Drawing.Size(72, 22)
        Me.txtTanto.TabIndex = 5
        Me.txtTanto.Tag = "6"
        Me.txtTanto.Text = "12345"
        Me.txtTanto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt顧客
        '
        Me.txt顧客.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt顧客.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt顧客.Location = New System.Drawing.Point(280, 28)
        Me.txt顧客.MaxLength = 13
        Me.txt顧客.Name = "txt顧客"
        Me.txt顧客.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt顧客.NnsDecimal = 0
        Me.txt顧客.NnsDefault = "0"
        Me.txt顧客.NnsErrValue = False
        Me.txt顧客.NnsExitCheck = True
        Me.txt顧客.NnsFormat = ""
        Me.txt顧客.NnsMaxByte = 32767
        Me.txt顧客.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txt顧客.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt顧客.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txt顧客.NnsMsg = "入力の値が正しくありません"
        Me.txt顧客.NnsNextFocus = True
        Me.txt顧客.NnsOnlyChar = ""
        Me.txt顧客.NnsSelAll = True
        Me.txt顧客.Nnsﾏｲﾅｽ = False
        Me.txt顧客.Size = New System.Drawing.Size(124, 22)
        Me.txt顧客.TabIndex = 3
        Me.txt顧客.Tag = "4"
        Me.txt顧客.Text = "1234567890123"
        Me.txt顧客.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTenpo
        '
        Me.txtTenpo.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTenpo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTenpo.Location = New System.Drawing.Point(280, 4)
        Me.txtTenpo.MaxLength = 5
        Me.txtTenpo.Name = "txtTenpo"
        Me.txtTenpo.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtTenpo.NnsDecimal = 0
        Me.txtTenpo.NnsDefault = "0"
        Me.txtTenpo.NnsErrValue = False
        Me.txtTenpo.NnsExitCheck = True
        Me.txtTenpo.NnsFormat = ""
        Me.txtTenpo.NnsMaxByte = 32767
        Me.txtTenpo.NnsMaxValue = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.txtTenpo.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtTenpo.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txtTenpo.NnsMsg = "入力の値が正しくありません"
        Me.txtTenpo.NnsNextFocus = True
        Me.txtTenpo.NnsOnlyChar = ""
        Me.txtTenpo.NnsSelAll = True
        Me.txtTenpo.Nnsﾏｲﾅｽ = False
        Me.txtTenpo.Size = New System.Drawing.Size(72, 22)
        Me.txtTenpo.TabIndex = 2
        Me.txtTenpo.Tag = "3"
        Me.txtTenpo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl区分
        '
        Me.lbl区分.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl区分.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl区分.Location = New System.Drawing.Point(8, 4)
        Me.lbl区分.Name = "lbl区分"
        Me.lbl区分.Size = New System.Drawing.Size(49, 22)
        Me.lbl区分.TabIndex = 14
        Me.lbl区分.Text = "区分:"
        Me.lbl区分.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDenp
        '
        Me.txtDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDenp.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenp.Location = New System.Drawing.Point(896, 76)
        Me.txtDenp.MaxLength = 8
        Me.txtDenp.Name = "txtDenp"
        Me.txtDenp.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtDenp.NnsDecimal = 0
        Me.txtDenp.NnsDefault = ""
        Me.txtDenp.NnsErrValue = False
        Me.txtDenp.NnsExitCheck = True
        Me.txtDenp.NnsFormat = ""
        Me.txtDenp.NnsMaxByte = 32767
        Me.txtDenp.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDenp.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDenp.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txtDenp.NnsMsg = "伝票番号は １ ～ ９９９９９９９９ です"
        Me.txtDenp.NnsNextFocus = False
        Me.txtDenp.NnsOnlyChar = ""
        Me.txtDenp.NnsSelAll = True
        Me.txtDenp.Nnsﾏｲﾅｽ = False
        Me.txtDenp.Size = New System.Drawing.Size(100, 22)
        Me.txtDenp.TabIndex = 9
        Me.txtDenp.Tag = "10"
        Me.txtDenp.Text = "12345678"
        Me.txtDenp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDDate
        '
        Me.txtDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtDDate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDDate.Location = New System.Drawing.Point(896, 52)
        Me.txtDDate.MaxLength = 10
        Me.txtDDate.Name = "txtDDate"
        Me.txtDDate.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtDDate.NnsDecimal = 0
        Me.txtDDate.NnsDefault = ""
        Me.txtDDate.NnsErrValue = False
        Me.txtDDate.NnsExitCheck = True
        Me.txtDDate.NnsFormat = "0000/00/00"
        Me.txtDDate.NnsMaxByte = 32767
        Me.txtDDate.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtDDate.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDDate.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.日付入力
        Me.txtDDate.NnsMsg = "入力の日付が正しくありません"
        Me.txtDDate.NnsNextFocus = True
        Me.txtDDate.NnsOnlyChar = ""
        Me.txtDDate.NnsSelAll = True
        Me.txtDDate.Nnsﾏｲﾅｽ = False
        Me.txtDDate.Size = New System.Drawing.Size(100, 22)
        Me.txtDDate.TabIndex = 8
        Me.txtDDate.Tag = "9"
        Me.txtDDate.Text = "9999/99/99"
        Me.txtDDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDenp
        '
        Me.lblDenp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDenp.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDenp.Location = New System.Drawing.Point(792, 76)
        Me.lblDenp.Name = "lblDenp"
        Me.lblDenp.Size = New System.Drawing.Size(104, 22)
        Me.lblDenp.TabIndex = 22
        Me.lblDenp.Text = "伝票番号:"
        Me.lblDenp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDDate
        '
        Me.lblDDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDDate.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDDate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDDate.Location = New System.Drawing.Point(792, 52)
        Me.lblDDate.Name = "lblDDate"
        Me.lblDDate.Size = New System.Drawing.Size(104, 22)
        Me.lblDDate.TabIndex = 21
        Me.lblDDate.Text = "売上日付:"
        Me.lblDDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBiko
        '
        Me.lblBiko.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblBiko.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBiko.Location = New System.Drawing.Point(572, 4)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(60, 22)
        Me.lblBiko.TabIndex = 19
        Me.lblBiko.Text = "備考 :"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBiko
        '
        Me.txtBiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBiko.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBiko.Location = New System.Drawing.Point(632, 4)
        Me.txtBiko.MaxLength = 50
        Me.txtBiko.Name = "txtBiko"
        Me.txtBiko.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txtBiko.NnsDecimal = 0
        Me.txtBiko.NnsDefault = ""
        Me.txtBiko.NnsErrValue = False
        Me.txtBiko.NnsExitCheck = True
        Me.txtBiko.NnsFormat = ""
        Me.txtBiko.NnsMaxByte = 50
        Me.txtBiko.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtBiko.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtBiko.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.基本入力
        Me.txtBiko.NnsMsg = ""
        Me.txtBiko.NnsNextFocus = True
        Me.txtBiko.NnsOnlyChar = ""
        Me.txtBiko.NnsSelAll = True
        Me.txtBiko.Nnsﾏｲﾅｽ = False
        Me.txtBiko.Size = New System.Drawing.Size(364, 22)
        Me.txtBiko.TabIndex = 6
        Me.txtBiko.Tag = "7"
        Me.txtBiko.Text = "1234567890"
        '
        'lblTantoNM
        '
        Me.lblTantoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTantoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoNM.Location = New System.Drawing.Point(372, 76)
        Me.lblTantoNM.Name = "lblTantoNM"
        Me.lblTantoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTantoNM.TabIndex = 18
        Me.lblTantoNM.Text = "12345678901234567890"
        Me.lblTantoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl顧客NM
        '
        Me.lbl顧客NM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl顧客NM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl顧客NM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl顧客NM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl顧客NM.Location = New System.Drawing.Point(404, 28)
        Me.lbl顧客NM.Name = "lbl顧客NM"
        Me.lbl顧客NM.Size = New System.Drawing.Size(252, 21)
        Me.lbl顧客NM.TabIndex = 16
        Me.lbl顧客NM.Text = "123456789012345678901234567890"
        Me.lbl顧客NM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTenpoNM
        '
        Me.lblTenpoNM.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTenpoNM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoNM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoNM.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoNM.Location = New System.Drawing.Point(372, 4)
        Me.lblTenpoNM.Name = "lblTenpoNM"
        Me.lblTenpoNM.Size = New System.Drawing.Size(184, 21)
        Me.lblTenpoNM.TabIndex = 15
        Me.lblTenpoNM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTantoCD
        '
        Me.lblTantoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTantoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTantoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTantoCD.Location = New System.Drawing.Point(168, 76)
        Me.lblTantoCD.Name = "lblTantoCD"
        Me.lblTantoCD.Size = New System.Drawing.Size(112, 22)
        Me.lblTantoCD.TabIndex = 15
        Me.lblTantoCD.Text = "担当者ｺｰﾄﾞ*:"
        Me.lblTantoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl顧客CCD
        '
        Me.lbl顧客CCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl顧客CCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl顧客CCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl顧客CCD.Location = New System.Drawing.Point(168, 28)
        Me.lbl顧客CCD.Name = "lbl顧客CCD"
        Me.lbl顧客CCD.Size = New System.Drawing.Size(112, 22)
        Me.lbl顧客CCD.TabIndex = 14
        Me.lbl顧客CCD.Text = "得意先ｺｰﾄﾞ*:"
        Me.lbl顧客CCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTenpoCD
        '
        Me.lblTenpoCD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpoCD.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpoCD.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTenpoCD.Location = New System.Drawing.Point(168, 4)
        Me.lblTenpoCD.Name = "lblTenpoCD"
        Me.lblTenpoCD.Size = New System.Drawing.Size(112, 22)
        Me.lblTenpoCD.TabIndex = 13
        Me.lblTenpoCD.Text = "店舗ｺｰﾄﾞ*:"
        Me.lblTenpoCD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(380, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 22)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "数量計"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(712, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 22)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "売価計"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlTAIL
        '
        Me.pnlTAIL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTAIL.Controls.Add(Me.txt小計値引)
        Me.pnlTAIL.Controls.Add(Me.Label7)
        Me.pnlTAIL.Controls.Add(Me.lblTNebiki)
        Me.pnlTAIL.Controls.Add(Me.lblTtax)
        Me.pnlTAIL.Controls.Add(Me.lblTotal)
        Me.pnlTAIL.Controls.Add(Me.Label3)
        Me.pnlTAIL.Controls.Add(Me.Label5)
        Me.pnlTAIL.Controls.Add(Me.Label6)
        Me.pnlTAIL.Controls.Add(Me.lblTURkei)
        Me.pnlTAIL.Controls.Add(Me.lblTkosu)
        Me.pnlTAIL.Controls.Add(Me.Label1)
        Me.pnlTAIL.Controls.Add(Me.Label4)
        Me.pnlTAIL.Location = New System.Drawing.Point(4, 528)
        Me.pnlTAIL.Name = "pnlTAIL"
        Me.pnlTAIL.Size = New System.Drawing.Size(1004, 84)
        Me.pnlTAIL.TabIndex = 3
        '
        'txt小計値引
        '
        Me.txt小計値引.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt小計値引.ForeColor = System.Drawing.Color.Red
        Me.txt小計値引.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txt小計値引.Location = New System.Drawing.Point(452, 56)
        Me.txt小計値引.MaxLength = 10
        Me.txt小計値引.Name = "txt小計値引"
        Me.txt小計値引.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.全角
        Me.txt小計値引.NnsDecimal = 0
        Me.txt小計値引.NnsDefault = "0"
        Me.txt小計値引.NnsErrValue = False
        Me.txt小計値引.NnsExitCheck = True
        Me.txt小計値引.NnsFormat = "#,###,##0"
        Me.txt小計値引.NnsMaxByte = 32767
        Me.txt小計値引.NnsMaxValue = New Decimal(New Integer() {1316134911, 2328, 0, 0})
        Me.txt小計値引.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt小計値引.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.半角入力
        Me.txt小計値引.NnsMsg = "入力の値が正しくありません"
        Me.txt小計値引.NnsNextFocus = False
        Me.txt小計値引.NnsOnlyChar = ""
        Me.txt小計値引.NnsSelAll = True
        Me.txt小計値引.Nnsﾏｲﾅｽ = False
        Me.txt小計値引.Size = New System.Drawing.Size(120, 22)
        Me.txt小計値引.TabIndex = 0
        Me.txt小計値引.Tag = "4"
        Me.txt小計値引.Text = "123,456,789"
        Me.txt小計値引.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txt小計値引.Visible = False
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Location = New System.Drawing.Point(332, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 22)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "小計値引 金額 　　"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.Visible = False
        '
        'lblTNebiki
        '
        Me.lblTNebiki.BackColor = System.Drawing.Color.White
        Me.lblTNebiki.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTNebiki.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTNebiki.ForeColor = System.Drawing.Color.Red
        Me.lblTNebiki.Location = New System.Drawing.Point(452, 32)
        Me.lblTNebiki.Name = "lblTNebiki"
        Me.lblTNebiki.Size = New System.Drawing.Size(120, 22)
        Me.lblTNebiki.TabIndex = 24
        Me.lblTNebiki.Text = "123,456,789"
        Me.lblTNebiki.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTtax
        '
        Me.lblTtax.BackColor = System.Drawing.Color.White
        Me.lblTtax.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTtax.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtax.Location = New System.Drawing.Point(812, 28)
        Me.lblTtax.Name = "lblTtax"
        Me.lblTtax.Size = New System.Drawing.Size(120, 22)
        Me.lblTtax.TabIndex = 23
        Me.lblTtax.Text = "123,456,789"
        Me.lblTtax.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.Color.White
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTotal.Location = New System.Drawing.Point(812, 56)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(120, 22)
        Me.lblTotal.TabIndex = 22
        Me.lblTotal.Text = "123,456,789"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(332, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 22)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "明細値引 合計"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(712, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 22)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "消費税(外)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Location = New System.Drawing.Point(712, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 22)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "伝票合計"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTURkei
        '
        Me.lblTURkei.BackColor = System.Drawing.Color.White
        Me.lblTURkei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTURkei.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTURkei.Location = New System.Drawing.Point(812, 4)
        Me.lblTURkei.Name = "lblTURkei"
        Me.lblTURkei.Size = New System.Drawing.Size(120, 22)
        Me.lblTURkei.TabIndex = 6
        Me.lblTURkei.Text = "123,456,789"
        Me.lblTURkei.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTkosu
        '
        Me.lblTkosu.BackColor = System.Drawing.Color.White
        Me.lblTkosu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTkosu.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTkosu.Location = New System.Drawing.Point(452, 4)
        Me.lblTkosu.Name = "lblTkosu"
        Me.lblTkosu.Size = New System.Drawing.Size(120, 22)
        Me.lblTkosu.TabIndex = 4
        Me.lblTkosu.Text = "123,456,789"
        Me.lblTkosu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'mrsMEISAI
        '
        Me.mrsMEISAI.Data = CType(resources.GetObject("mrsMEISAI.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrsMEISAI.Location = New System.Drawing.Point(4, 200)
        Me.mrsMEISAI.MaxMRows = 0
        Me.mrsMEISAI.Name = "mrsMEISAI"
        Me.mrsMEISAI.RowFooters.MaxMFooters = 0
        Me.mrsMEISAI.RowHeaders.MaxMHeaders = 0
        Me.mrsMEISAI.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrsMEISAI.Size = New System.Drawing.Size(1004, 328)
        Me.mrsMEISAI.TabIndex = 30
        Me.mrsMEISAI.Text = "MultiRowSheet1"
        '
        'frmYA0501
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrsMEISAI)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.pnlKey)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.pnlTAIL)
        Me.KeyPreview = True
        Me.Name = "frmYA0501"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT0501売上伝票入力"
        Me.pnlKey.ResumeLayout(False)
        Me.pnlKey.PerformLayout()
        Me.grpPrint.ResumeLayout(False)
        Me.grpPrint.PerformLayout()
        Me.pnlTAIL.ResumeLayout(False)
        Me.pnlTAIL.PerformLayout()
        CType(Me.mrsMEISAI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
